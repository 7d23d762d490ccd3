' Reads rows from the ItemTax table through ADO.NET and returns them as the typed dataset
' clsDsItemTax, the typed table clsDtItemTax or a single typed row clsDrItemTax. Every method
' builds the same 26-column SELECT and may extend it with an ID filter, an ORDER BY text, or a
' WHERE clause generated from caller-supplied SqlParameters. That generated clause uses equality,
' or LIKE for string values in the Like variants. The query then runs through a SqlDataAdapter
' with a 15-second command timeout. The methods share no state: each creates and disposes its own
' command and adapter, while the caller owns the connection and any transaction. Failures other
' than thread aborts come back as ApplicationException, with the underlying exception kept as
' InnerException.
Option Strict On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemTax

#Region " SQL Select Functions "

    ''' <summary>
    ''' Return a typed dataset filled with records from the table.
    ''' </summary>
    ''' <param name="strOrderBy">Sort expression to sort data.</param>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal intID As Int32 _
            ) As clsDsItemTax

        ' Returns a clsDsItemTax holding the ItemTax rows whose ID equals intID, sorted by
        ' strOrderBy. The command gets no transaction, so this method cannot run on a connection
        ' that has a pending local SqlTransaction.
        Dim dsData As clsDsItemTax
        Dim strCommand As String

        ' ThreadAbortException is caught first and rethrown unchanged, so a thread abort is never
        ' turned into an ApplicationException; only other exceptions reach the general handler.
        Try
            ' The same 26 columns appear in every method here: HQID, ID, Description, Options, ten
            ' TaxIDnn/ShowOnReceiptnn pairs numbered 01 to 10, Code and DBTimeStamp. Keep all
            ' copies in step with the typed table when the schema changes. strOrderBy is appended
            ' as given and must be a complete T-SQL sort list, such as "[Description], [ID] DESC".
            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax] " & _
                        "WHERE [ID] = @ID " & _
                        "ORDER BY " & strOrderBy

            ' The Using blocks dispose the command and adapter even when Fill throws; the
            ' connection is not disposed and stays with the caller.
            Using scCommand As New SqlCommand(strCommand, scConnection)

                ' The timeout is in seconds; a query running longer raises a SqlException, which
                ' the handler below wraps.
                scCommand.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Int32 argument, so @ID reaches the
                ' server as a typed int that fills the placeholder in the WHERE clause.
                scCommand.Parameters.AddWithValue("@ID", intID)
                ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
                ' afterwards; a connection the caller already opened is left open.
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dsData = New clsDsItemTax
                    ' Rows go into the dataset table named "ItemTax", which Fill creates if the
                    ' dataset has no table by that name. A query matching nothing leaves that
                    ' table empty rather than making the method return Nothing.
                    sdaDataAdapter.Fill(dsData, "ItemTax")
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            ' Any other failure, including SQL errors and timeouts, becomes an
            ' ApplicationException whose message is a fixed prefix plus the original message; the
            ' original exception and its stack stay in InnerException.
            Throw New ApplicationException( _
                    "clsDbItemTax.GetDataSet: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        ' Reached only when the query succeeded, so dsData has been assigned by this point.
        Return dsData

    End Function

    ''' <summary>
    ''' Return a typed dataset filled with records from the table.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal intID As Int32 _
            ) As clsDsItemTax

        ' Works like GetDataSetSort without the sort: it returns a clsDsItemTax whose ItemTax
        ' table holds the rows with that ID, or no rows when none match. Like the other dataset
        ' methods, it takes no transaction.
        Dim dsData As clsDsItemTax
        Dim strCommand As String

        Try
            ' Without an ORDER BY, the row order within the result is whatever the server returns.
            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax] " & _
                        "WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strCommand, scConnection)

                scCommand.CommandTimeout = 15
                ' For intID = 42 the server runs the fixed text ending "WHERE [ID] = @ID" with @ID
                ' bound to the int 42; the value never becomes part of the SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dsData = New clsDsItemTax
                    sdaDataAdapter.Fill(dsData, "ItemTax")
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            ' The wrapping matches the other methods. Callers catching ApplicationException should
            ' inspect InnerException to tell a SqlException from other failures.
            Throw New ApplicationException( _
                    "clsDbItemTax.GetRecord: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Return a typed dataset filled with records from the table.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
            ) As clsDsItemTax

        ' Builds the WHERE clause from the parameters themselves. Each parameter name, stripped of
        ' its '@', is taken as the column to compare, and every condition must hold. Passing no
        ' parameters returns every ItemTax row.
        Dim lstFields As List(Of String)
        Dim spParameter As SqlParameter
        Dim dsData As clsDsItemTax
        Dim strCommand As String

        Try
            ' Holds one condition per parameter, in the order the parameters were passed.
            lstFields = New List(Of String)

            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax]"

            ' Each name must start with '@'. A name such as "Code" stops the method before any SQL
            ' is sent, and the general handler below then wraps that ApplicationException in
            ' another one.
            For Each spParameter In aspParams
                If spParameter.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParameter.ParameterName)
                End If

                ' Trim removes '@' from both ends of the name, so "@TaxID01" becomes "[TaxID01] =
                ' @TaxID01". The stripped name must match an ItemTax column, or the server rejects
                ' the query as naming an invalid column.
                lstFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            If lstFields.Count > 0 Then
                ' Conditions are joined with AND, so @Code and @TaxID01 give "... FROM [ItemTax]
                ' WHERE [Code] = @Code AND [TaxID01] = @TaxID01"; Join is the Visual Basic string
                ' function.
                strCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strCommand, scConnection)

                scCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are added as they are, so their declared
                ' types, sizes and values reach the server unchanged. AddRange rejects with an
                ' ArgumentException any SqlParameter already held by another command's collection.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dsData = New clsDsItemTax
                    ' A new dataset is created on each call, so results never mix with those of an
                    ' earlier call.
                    sdaDataAdapter.Fill(dsData, "ItemTax")
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
                    "clsDbItemTax.GetRecord: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Return a typed dataset filled with records from the table.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
            ) As clsDsItemTax

        ' Same as the ParamArray GetRecord, except that string-valued parameters are compared with
        ' LIKE, so the caller puts any wildcards in the value; non-string values still use
        ' equality.
        Dim lstFields As List(Of String)
        Dim spParameter As SqlParameter
        Dim dsData As clsDsItemTax
        Dim strCommand As String

        Try
            lstFields = New List(Of String)

            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax]"

            For Each spParameter In aspParams
                If spParameter.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParameter.ParameterName)
                End If

                ' The choice follows the runtime type of Value, not SqlDbType. @Description =
                ' "Sales%" gives "[Description] LIKE @Description", while @TaxID01 = 3, an
                ' Integer, gives "[TaxID01] = @TaxID01". In a string value, '%', '_' and '[' act
                ' as pattern characters, not literal text.
                If TypeOf spParameter.Value Is String Then
                    lstFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    lstFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next

            If lstFields.Count > 0 Then
                ' Mixed conditions are still ANDed, for example "WHERE [Description] LIKE
                ' @Description AND [TaxID01] = @TaxID01".
                strCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strCommand, scConnection)

                scCommand.CommandTimeout = 15
                ' The parameter names bound here are the same ones the generated conditions refer
                ' to, so each placeholder gets its value.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dsData = New clsDsItemTax
                    sdaDataAdapter.Fill(dsData, "ItemTax")
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
                    "clsDbItemTax.GetRecord: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Return a single data row.
    ''' </summary>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction _
            ) As clsDrItemTax

        ' drRow starts as Nothing, so the method returns Nothing when the query yields no rows.
        Dim drRow As clsDrItemTax = Nothing
        Dim strCommand As String
        Dim dtItemTax As clsDtItemTax

        Try
            ' There is no WHERE or ORDER BY, so all ItemTax rows are read, and the row returned is
            ' whichever one the server sends first.
            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax]"

            ' Passing stTransaction lets this read run inside the caller's transaction. When the
            ' connection has a pending local transaction, SqlCommand requires that transaction
            ' here or execution throws InvalidOperationException; Nothing is accepted when none is
            ' open.
            Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dtItemTax = New clsDtItemTax
                    Try
                        ' Filling the typed table creates clsDrItemTax rows, which the DirectCast
                        ' below relies on; a row of another type would raise InvalidCastException,
                        ' which the outer handler wraps.
                        sdaDataAdapter.Fill(dtItemTax)
                        If dtItemTax.Rows.Count > 0 Then
                            ' Only Rows(0) is kept; any further rows go away with the table.
                            drRow = DirectCast(dtItemTax.Rows(0), clsDrItemTax)
                        End If
                    Finally
                        ' The inner Finally disposes the table whether Fill succeeds or throws,
                        ' after the first-row reference has been taken; an exception from Fill
                        ' still reaches the outer handlers.
                        If dtItemTax Is Nothing = False Then dtItemTax.Dispose()
                    End Try
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
                    "clsDbItemTax.GetDataRow: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Return a single data row.
    ''' </summary>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
            ) As clsDrItemTax

        ' Combines the ParamArray WHERE building of GetRecord with the transaction-aware
        ' single-row read of GetDataRow. It returns the first row that matches every parameter by
        ' equality, or Nothing when none match.
        Dim lstFields As List(Of String)
        Dim spParameter As SqlParameter
        Dim drRow As clsDrItemTax = Nothing
        Dim strCommand As String
        Dim dtItemTax As clsDtItemTax

        Try
            lstFields = New List(Of String)

            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax]"

            For Each spParameter In aspParams
                ' The '@' check runs before the command exists, so a bad name fails without
                ' touching the connection.
                If spParameter.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParameter.ParameterName)
                End If

                ' A parameter "@ID" with the value 7 adds "[ID] = @ID", which selects the same
                ' rows as the intID overload.
                lstFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            If lstFields.Count > 0 Then
                ' An empty ParamArray adds no WHERE clause, which makes this call behave like the
                ' parameterless GetDataRow.
                strCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
            End If

            ' The transaction rule is the same as in the parameterless GetDataRow: pass the
            ' connection's pending transaction, or Nothing when there is none.
            Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

                scCommand.CommandTimeout = 15
                ' The parameters are added after the text is final, so the placeholder names in
                ' the WHERE clause and the bound parameters come from the same array.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dtItemTax = New clsDtItemTax
                    Try
                        sdaDataAdapter.Fill(dtItemTax)
                        If dtItemTax.Rows.Count > 0 Then
                            ' When several rows match, the caller gets only the first one the
                            ' server sends.
                            drRow = DirectCast(dtItemTax.Rows(0), clsDrItemTax)
                        End If
                    Finally
                        ' The table is disposed on both the success and the failure path once the
                        ' row reference is in hand.
                        If dtItemTax Is Nothing = False Then dtItemTax.Dispose()
                    End Try
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
                    "clsDbItemTax.GetDataRow: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Return a single data row.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
            ) As clsDrItemTax

        ' Single-row counterpart of GetRecordLike. String values are matched with LIKE and others
        ' with equality, and the first matching row, or Nothing, is returned. Because a pattern
        ' can match many rows, only the first row the server sends is kept.
        Dim lstFields As List(Of String)
        Dim spParameter As SqlParameter
        Dim drRow As clsDrItemTax = Nothing
        Dim strCommand As String
        Dim dtItemTax As clsDtItemTax

        Try
            lstFields = New List(Of String)

            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax]"

            For Each spParameter In aspParams
                If spParameter.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParameter.ParameterName)
                End If

                ' Decided per parameter: a String Value gives LIKE, and anything else, including
                ' DBNull.Value, gives '='.
                If TypeOf spParameter.Value Is String Then
                    lstFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    lstFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next

            If lstFields.Count > 0 Then
                strCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
            End If

            ' Runs within stTransaction under the same rule as the other GetDataRow overloads.
            Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dtItemTax = New clsDtItemTax
                    Try
                        sdaDataAdapter.Fill(dtItemTax)
                        If dtItemTax.Rows.Count > 0 Then
                            ' The DirectCast depends on the typed table producing clsDrItemTax
                            ' rows, as in the other single-row methods.
                            drRow = DirectCast(dtItemTax.Rows(0), clsDrItemTax)
                        End If
                    Finally
                        ' Disposal happens whether or not Fill threw, before control leaves the
                        ' adapter's Using block.
                        If dtItemTax Is Nothing = False Then dtItemTax.Dispose()
                    End Try
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
                    "clsDbItemTax.GetDataRow: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Return a single data row.
    ''' </summary>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal intID As Int32 _
            ) As clsDrItemTax

        ' Looks up one row by ID inside the caller's transaction and returns it as clsDrItemTax,
        ' or Nothing when no row has that ID.
        Dim drRow As clsDrItemTax = Nothing
        Dim strCommand As String
        Dim dtItemTax As clsDtItemTax

        Try
            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax] " & _
                        "WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

                scCommand.CommandTimeout = 15
                ' @ID is the only parameter, bound to intID as an int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dtItemTax = New clsDtItemTax
                    Try
                        sdaDataAdapter.Fill(dtItemTax)
                        If dtItemTax.Rows.Count > 0 Then
                            ' If more than one row shares the ID, only the first one returned is
                            ' kept.
                            drRow = DirectCast(dtItemTax.Rows(0), clsDrItemTax)
                        End If
                    Finally
                        ' The table is disposed here as in the other single-row reads; drRow is
                        ' the only reference that leaves the method.
                        If dtItemTax Is Nothing = False Then dtItemTax.Dispose()
                    End Try
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
                    "clsDbItemTax.GetDataRow: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Return a typed datatable filled with data.
    ''' </summary>
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction _
            ) As clsDtItemTax

        ' Returns every ItemTax row as a clsDtItemTax, read inside stTransaction when one is
        ' given; an empty ItemTax gives a table with no rows. Unlike the GetDataRow methods, this
        ' one hands the table to the caller undisposed, so the caller owns it.
        Dim dtItemTax As clsDtItemTax
        Dim strCommand As String

        Try
            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax]"

            Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dtItemTax = New clsDtItemTax
                    ' The table is new on each call, so rows never build up across calls.
                    sdaDataAdapter.Fill(dtItemTax)
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
                    "clsDbItemTax.GetDataTable: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        Return dtItemTax

    End Function

    ''' <summary>
    ''' Return a typed datatable filled with data.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction _
            ) As clsDtItemTax

        ' Same as the parameterless GetDataTable, except that the server orders all rows by
        ' strOrderBy before they are loaded, so the table's row order follows that sort.
        Dim dtItemTax As clsDtItemTax
        Dim strCommand As String

        Try
            ' strOrderBy goes into the text verbatim: "[Code], [ID]" produces "... FROM [ItemTax]
            ' ORDER BY [Code], [ID]". Names in it must be ItemTax columns or the server rejects
            ' the query.
            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax] " & _
                        "ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

                ' The 15-second limit covers the sorted query as a whole, including the server's
                ' sort work.
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dtItemTax = New clsDtItemTax
                    sdaDataAdapter.Fill(dtItemTax)
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            ' Failures are wrapped as in the other methods, with the original exception kept as
            ' InnerException.
            Throw New ApplicationException( _
                    "clsDbItemTax.GetDataTable: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        Return dtItemTax

    End Function

    ''' <summary>
    ''' Return a typed datatable filled with data.
    ''' </summary>
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
            ) As clsDtItemTax

        ' Returns all rows matching every parameter by equality, as a caller-owned clsDtItemTax,
        ' optionally inside stTransaction; with no parameters it returns the whole table.
        Dim lstFields As List(Of String)
        Dim spParameter As SqlParameter
        Dim dtItemTax As clsDtItemTax
        Dim strCommand As String

        Try
            lstFields = New List(Of String)

            strCommand = "SELECT " & _
                        "[HQID], " & _
                        "[ID], " & _
                        "[Description], " & _
                        "[Options], " & _
                        "[TaxID01], " & _
                        "[ShowOnReceipt01], " & _
                        "[TaxID02], " & _
                        "[ShowOnReceipt02], " & _
                        "[TaxID03], " & _
                        "[ShowOnReceipt03], " & _
                        "[TaxID04], " & _
                        "[ShowOnReceipt04], " & _
                        "[TaxID05], " & _
                        "[ShowOnReceipt05], " & _
                        "[TaxID06], " & _
                        "[ShowOnReceipt06], " & _
                        "[TaxID07], " & _
                        "[ShowOnReceipt07], " & _
                        "[TaxID08], " & _
                        "[ShowOnReceipt08], " & _
                        "[TaxID09], " & _
                        "[ShowOnReceipt09], " & _
                        "[TaxID10], " & _
                        "[ShowOnReceipt10], " & _
                        "[Code], " & _
                        "[DBTimeStamp] " & _
                        "FROM [ItemTax]"

            For Each spParameter In aspParams
                ' A name without a leading '@' aborts the call before any query runs.
                If spParameter.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParameter.ParameterName)
                End If

                ' The condition pairs the column named by the stripped parameter name with the
                ' parameter itself, for example "[Options] = @Options".
                lstFields.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            If lstFields.Count > 0 Then
                ' With one parameter no AND appears; with none the SELECT is left unfiltered.
                strCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

                scCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects become part of this command's collection, so
                ' pass objects not held by another command.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)

                    dtItemTax = New clsDtItemTax
                    ' Fill loads every matching row into the new typed table, which stays empty
                    ' when nothing matches.
                    sdaDataAdapter.Fill(dtItemTax)
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            'do not log these errors
            Throw
        Catch exp As Exception
            Throw New ApplicationException( _
                    "clsDbItemTax.GetDataTable: " & _
                    "Error retrieving data from table ""ItemTax"": " & _
                    exp.Message, exp)
        Finally

        End Try

        ' The filled table is returned as-is, and disposing it is left to the caller.
        Return dtItemTax

    End Function

#End Region

End Class
