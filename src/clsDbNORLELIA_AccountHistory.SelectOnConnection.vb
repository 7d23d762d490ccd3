' Reads rows of the NORLELIA_AccountHistory table over a caller-supplied SqlConnection and returns
' them as a single typed row, a clsDtNORLELIA_AccountHistory table or a
' clsDsNORLELIA_AccountHistory dataset. Every public method builds the same thirty-column SELECT,
' optionally adds a WHERE clause made from the SqlParameter names and an ORDER BY screened by
' CheckOrderBy, then fills a new typed object through a SqlDataAdapter. The Like variants compare
' String-valued parameters with LIKE and all other values with =. Errors other than
' ThreadAbortException are wrapped in an ApplicationException that keeps the original as
' InnerException. No state is kept between calls.
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_AccountHistory

#Region "Public Methods"

    ''' <summary>
    ''' Returns the first row whose columns equal all the given parameter values, or Nothing when no
    ''' row matches; with no parameters it returns the first row of the whole table.
    ''' </summary>
    Friend Shared Function GetDataRow _
    ( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDrNORLELIA_AccountHistory

        ' Stays Nothing unless Fill brings back at least one row, so callers must test for Nothing
        ' rather than expect an exception on no match.
        Dim drTable As clsDrNORLELIA_AccountHistory = Nothing


        ' Everything below, including the parameter-name check, runs inside this Try, so even
        ' those checks reach the caller as the wrapped ApplicationException.
        Try

            ' ************************************************************
            ' Get the current values for the SQL parameters given, if any
            ' ************************************************************

            ' Build the WHERE clause based on the parameters
            Dim lstWHERE As New List(Of String)
            ' An empty ParamArray skips this loop entirely, leaves lstWHERE empty and so produces
            ' a query with no WHERE clause.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The name is used twice, once as the bracketed column and once as the
                ' placeholder, so a name without '@' could not serve as a SQL parameter reference.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Because this is inside the Try, the caller sees it wrapped: the final
                    ' message begins "clsDbNORLELIA_AccountHistory.GetDataRow: Error retrieving
                    ' data" and then repeats this text.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The parameter name doubles as the column name: "@CustomerID" becomes
                ' "[CustomerID] = @CustomerID". Trim removes '@' from both ends, so the rest of
                ' the name must match a column of NORLELIA_AccountHistory.
                lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' The same column list is written out in each of the ten methods of this file, so
            ' adding or renaming a column means editing every copy.
            Dim strSQL As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            If lstWHERE.Count > 0 Then
                ' Two parameters @CustomerID and @CashierID give " WHERE [CustomerID] =
                ' @CustomerID AND [CashierID] = @CashierID"; every condition must hold for a row
                ' to match.
                strSQL &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If

            ' Run the select query using the given parameter values
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds; a query running longer raises a SqlException, which
                ' the general Catch wraps like any other error.
                scCommand.CommandTimeout = 15
                ' Values travel as SQL parameters, not as text in the query. A DBNull value yields
                ' "[Col] = NULL", which under SQL Server's default ANSI_NULLS setting matches no
                ' row.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtNORLELIA_AccountHistory
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards; an already open connection is left open for the caller.
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' Only the first row is kept. With no ORDER BY, SQL Server decides
                            ' which matching row comes first, so the parameters should identify a
                            ' single row. The cast requires clsDtNORLELIA_AccountHistory to create
                            ' rows of type clsDrNORLELIA_AccountHistory.
                            drTable = DirectCast(dtTable.Rows(0), clsDrNORLELIA_AccountHistory)
                        End If
                    End Using ' dtTable
                End Using ' sdaAdapter
                ' Need to close the SqlDataReader created indirectly above because it keeps the SqlConnection busy
            End Using ' scCommand

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException occurs because Response.End was called.
            Throw

        Catch ex As Exception

            ' ex.Message is copied into the new message and ex kept as the inner exception, so the
            ' SqlException details remain reachable.
            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataRow: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)

        End Try

        ' Reached only after a successful query, holding either the first row or Nothing.
        Return drTable

    End Function

    ''' <summary>
    ''' Same as GetDataRow except that String values are matched with LIKE, so a caller can pass
    ''' wildcards such as "%Main%" to match part of a column.
    ''' </summary>
    Friend Shared Function GetDataRowLike _
    ( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDrNORLELIA_AccountHistory

        Dim drTable As clsDrNORLELIA_AccountHistory = Nothing


        Try

            ' ************************************************************
            ' Get the current values for the SQL parameters given, if any
            ' ************************************************************

            ' Build the WHERE clause based on the parameters
            Dim lstWHERE As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice rests on the runtime type of Value: "12%" gives "[Zip] LIKE @Zip", an
                ' Integer 5 gives "[CashierID] = @CashierID", and Nothing or DBNull fall to the =
                ' branch.
                If TypeOf spParam.Value Is String Then
                    lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            If lstWHERE.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If

            ' Run the select query using the given parameter values
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtNORLELIA_AccountHistory
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' As in GetDataRow, only row 0 is kept, so with a wildcard pattern
                            ' that matches several rows the one returned is whichever the server
                            ' lists first.
                            drTable = DirectCast(dtTable.Rows(0), clsDrNORLELIA_AccountHistory)
                        End If
                    End Using ' dtTable
                End Using ' sdaAdapter
                ' Need to close the SqlDataReader created indirectly above because it keeps the SqlConnection busy
            End Using ' scCommand

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException occurs because Response.End was called.
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataRow: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)

        End Try

        Return drTable

    End Function

    ''' <summary>
    ''' Returns every row of the table, unfiltered and in no guaranteed order; an empty table gives
    ''' an empty clsDtNORLELIA_AccountHistory, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable _
    ( _
        ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDtNORLELIA_AccountHistory

        ' Assigned only inside the Try; any failure leaves through a Throw, so the Return below
        ' never sees it unassigned.
        Dim dt As clsDtNORLELIA_AccountHistory

        Try

            Dim strSQL As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' The typed table is created before Fill so the rows land in its columns and
                    ' come back as its row type.
                    dt = New clsDtNORLELIA_AccountHistory
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException occurs because Response.End was called.
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns every row sorted by strOrderBy, which is spliced into the SQL text rather than
    ''' passed as a parameter and therefore goes through CheckOrderBy first.
    ''' </summary>
    Friend Shared Function GetDataTableSort _
    ( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDtNORLELIA_AccountHistory

        Dim dt As clsDtNORLELIA_AccountHistory

        Try

            ' CheckOrderBy runs while the string is built, so a rejected sort clause raises its
            ' ArgumentException before any command exists and is wrapped by the Catch below; a
            ' Nothing strOrderBy fails the same way, inside Split.
            Dim strSQL As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory] ORDER BY " & CheckOrderBy(strOrderBy)

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtNORLELIA_AccountHistory
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException occurs because Response.End was called.
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns all rows whose columns equal every given parameter value; called with no parameters
    ''' it behaves like the single-argument GetDataTable.
    ''' </summary>
    Friend Shared Function GetDataTable _
    ( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtNORLELIA_AccountHistory

        Dim dt As clsDtNORLELIA_AccountHistory

        Try

            ' ************************************************************
            ' Get the current values for the SQL parameters given, if any
            ' ************************************************************

            ' Build the WHERE clause based on the parameters
            Dim lstWHERE As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Equality only, even for strings, so a value such as "%Main%" is compared
                ' literally here; the Like methods are needed for wildcard matching.
                lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            If lstWHERE.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtNORLELIA_AccountHistory
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException occurs because Response.End was called.
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Combines the equality filter of the ParamArray GetDataTable with the screened sort of
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort _
    ( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtNORLELIA_AccountHistory

        Dim dt As clsDtNORLELIA_AccountHistory

        Try

            ' ************************************************************
            ' Get the current values for the SQL parameters given, if any
            ' ************************************************************

            ' Build the WHERE clause based on the parameters
            Dim lstWHERE As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            If lstWHERE.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If
            ' Appended after the WHERE clause because SQL requires ORDER BY to come last; with no
            ' parameters the query is the plain SELECT followed directly by ORDER BY.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtNORLELIA_AccountHistory
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException occurs because Response.End was called.
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns all rows matching the parameters, using LIKE for String values and = for all others,
    ''' in no guaranteed order.
    ''' </summary>
    Friend Shared Function GetDataTableLike _
    ( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtNORLELIA_AccountHistory

        Dim dt As clsDtNORLELIA_AccountHistory

        Try

            ' ************************************************************
            ' Get the current values for the SQL parameters given, if any
            ' ************************************************************

            ' Build the WHERE clause based on the parameters
            Dim lstWHERE As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only the Value's type decides: a String "4%" passed for a numeric column still
                ' takes the LIKE branch, and SQL Server then converts types to compare.
                If TypeOf spParam.Value Is String Then
                    lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            If lstWHERE.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtNORLELIA_AccountHistory
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException occurs because Response.End was called.
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    Friend Shared Function GetDataTableLikeSort _
    ( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtNORLELIA_AccountHistory

        Dim dt As clsDtNORLELIA_AccountHistory

        Try

            ' ************************************************************
            ' Get the current values for the SQL parameters given, if any
            ' ************************************************************

            ' Build the WHERE clause based on the parameters
            Dim lstWHERE As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    ' Wildcard characters in the value are active here, so a literal % or _ in the
                    ' text also acts as a pattern character.
                    lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            If lstWHERE.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
            End If
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtNORLELIA_AccountHistory
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException occurs because Response.End was called.
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Loads the whole table into a new clsDsNORLELIA_AccountHistory.
    ''' </summary>
    Friend Shared Function GetDataSet _
    ( _
        ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDsNORLELIA_AccountHistory

        Dim ds As clsDsNORLELIA_AccountHistory

        Try

            ' No WHERE or ORDER BY, so the dataset receives the whole table in the order the
            ' server returns it.
            Dim strSQL As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' A new dataset is created on each call; nothing is merged into a dataset the
                    ' caller already holds.
                    ds = New clsDsNORLELIA_AccountHistory
                    ' The rows go into the DataSet table named "NORLELIA_AccountHistory". If
                    ' clsDsNORLELIA_AccountHistory has no table by that name, Fill adds a new one.
                    sdaAdapter.Fill(ds, "NORLELIA_AccountHistory")
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException occurs because Response.End was called.
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Same as GetDataSet but sorted; strOrderBy is screened by CheckOrderBy, and a rejected clause
    ''' arrives wrapped in an ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataSetSort _
    ( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDsNORLELIA_AccountHistory

        Dim ds As clsDsNORLELIA_AccountHistory

        Try

            Dim strSQL As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory] ORDER BY " & CheckOrderBy(strOrderBy)

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ds = New clsDsNORLELIA_AccountHistory
                    ' Uses the same table name as GetDataSet, so code reading either dataset can
                    ' look up its rows under "NORLELIA_AccountHistory".
                    sdaAdapter.Fill(ds, "NORLELIA_AccountHistory")
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException occurs because Response.End was called.
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)

        End Try

        Return ds

    End Function

#End Region

#Region "Private Methods"

    ' Accepts only a list of column names, each optionally followed by ASC or DESC
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Each comma-separated part is checked on its own: "CustomerID, [Time] DESC" gives
        ' "CustomerID" and " [Time] DESC". An empty string or a trailing comma leaves an empty
        ' part, which fails the pattern, so an empty sort clause is rejected.
        For Each strPart As String In strOrderBy.Split(","c)
            ' Each part must be optional spaces, one bare or bracketed run of letters, digits or
            ' underscores, then optionally ASC or DESC in any case. "[Time] desc" passes, while
            ' "dbo.Time", "[Custom Text]" or anything with a semicolon or parenthesis fails.
            ' Whether the column exists is left to the server.
            If Not Regex.IsMatch(strPart, "^\s*(\[\w+\]|\w+)(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase) Then
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If
        Next
        ' The input is returned unchanged rather than rebuilt from the matched parts, so its
        ' spacing and letter case go into the SQL exactly as the caller wrote them.
        Return strOrderBy
    End Function

#End Region

End Class
