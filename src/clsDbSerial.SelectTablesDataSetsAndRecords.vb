' Reads rows of the Serial table into typed containers, one shared function per way of selecting
' them: by ID, all rows, or by equality or LIKE matches built from caller-supplied SqlParameters,
' each with an optional caller-supplied ORDER BY text. Every function follows the same path: build
' the SELECT text, open a connection from Settings.RmsConnectionString, run it through a
' SqlDataAdapter with a 15-second timeout, and return the filled object. No state is shared
' between calls, since each opens and disposes its own connection, command and adapter. Failures
' reach the caller wrapped in an ApplicationException whose message names the table, except a
' thread abort, which passes through unchanged.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbSerial

#Region "ProcedureText"

#Region "GetDataTable"

    ''' <summary>
    ''' Returns every Serial row whose [ID] equals intID in a new clsDtSerial, which the adapter
    ''' fills directly rather than through a named table in a set; an ID with no row gives an empty
    ''' result, not an error.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtSerial

        Try

            ' Create Select statement
            Const cSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial] WHERE [ID] = @ID"

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened before Fill, so the adapter leaves it open afterwards,
                ' and it is closed here and by the Using block instead.
                Cnn.Open()
                Using Cmd As New SqlCommand(cSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int parameter rather than spliced into the text.
                    Cmd.Parameters.AddWithValue("@ID", intID)

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        ' Assigning to the function name sets the return value; if Fill throws,
                        ' control leaves through the Catch, so no half-filled object reaches the
                        ' caller.
                        GetDataTable = New clsDtSerial
                        da.Fill(GetDataTable)
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            ' A bare Throw re-raises the thread abort as it is, so the general clause below never
            ' wraps it in an ApplicationException.
            Throw
        Catch ex As Exception
            ' Any other failure, such as a timeout after 15 seconds, a bad connection string or a
            ' missing column, is wrapped with the original kept as InnerException.
            Throw New ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetDataTableSort"

    ''' <summary>
    ''' Same query as GetDataTable, with strOrderBy appended verbatim after ORDER BY, so it must be
    ''' valid SQL such as "[SerialNumber] DESC"; an empty string leaves a bare ORDER BY, which fails
    ''' at the server and is wrapped below.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtSerial

        Try

            ' Create Select statement
            Dim cSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(cSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15
                    Cmd.Parameters.AddWithValue("@ID", intID)

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetDataTableSort = New clsDtSerial
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            ' Rethrown unwrapped for the same reason as in GetDataTable.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetDataSet"

    ''' <summary>
    ''' Loads the whole Serial table with no filter; calling GetDataSet() with no arguments binds to
    ''' this overload rather than to the ParamArray one, and both would return all rows.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsSerial

        Try

            ' Create Select statement
            Const cSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial]"

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(cSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetDataSet = New clsDsSerial
                        ' The table name "Serial" passed to Fill decides which table inside the
                        ' set receives the rows.
                        da.Fill(GetDataSet, "Serial")
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetDataSetSort"

    ''' <summary>
    ''' All rows, ordered by the caller's text; the ORDER BY text is concatenated, not
    ''' parameterised, so callers pass column names and directions only.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsSerial

        Try

            ' Create Select statement
            Dim cSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial] ORDER BY " & strOrderBy

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(cSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetDataSetSort = New clsDsSerial
                        ' The rows are loaded in the order the server returns them, so the ORDER
                        ' BY clause sets the row order in the filled table.
                        da.Fill(GetDataSetSort, "Serial")
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetDataSetByParams"

    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsSerial

        Try

            ' Create where clause from parameters
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial]"
            ' With no parameters the loop adds nothing, the WHERE is left out, and all rows are
            ' returned.
            For Each sp As SqlParameter In aspParams

                ' Add parameter as WHERE criteria
                If Not sp.ParameterName.StartsWith("@") Then
                    ' A name without a leading "@" stops the call before any connection is opened;
                    ' it is raised inside the Try, so it arrives wrapped a second time by the
                    ' general Catch below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sp.ParameterName)
                Else
                    ' Trim removes "@" from both ends of the name to form the column, while the
                    ' full name stays as the placeholder that matches the parameter added to the
                    ' command.
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If

            Next sp

            ' Join puts " AND " only between conditions, so one parameter gives a single condition
            ' with no connector.
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(strSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15
                    ' The caller's own parameter objects are attached, so their names must match
                    ' the placeholders built above exactly, including case-insensitive column
                    ' names the server accepts.
                    Cmd.Parameters.AddRange(aspParams)

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetDataSet = New clsDsSerial
                        da.Fill(GetDataSet, "Serial")
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetDataSetSortByParams"

    ''' <summary>
    ''' Combines the parameter-built WHERE of the previous overload with a caller-supplied ORDER BY;
    ''' a call such as GetDataSetSort("[ID]", 5) binds to the Integer ID overload further down
    ''' instead of this one.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal _
        ParamArray aspParams() As SqlParameter) As clsDsSerial

        Try

            ' Create where clause from parameters
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial]"
            For Each sp As SqlParameter In aspParams

                ' Add parameter as WHERE criteria
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If

            Next sp

            ' WHERE must come before ORDER BY, so the filter is appended first and the sort
            ' second.
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            ' ORDER BY is always appended here, even when there are no parameters, giving every
            ' row in the given order.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(strSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15
                    Cmd.Parameters.AddRange(aspParams)

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetDataSetSort = New clsDsSerial
                        da.Fill(GetDataSetSort, "Serial")
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetDataSetLikeByParams"

    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsSerial

        Try

            ' Create where clause from parameters
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial]"
            For Each sp As SqlParameter In aspParams

                ' Add parameter as WHERE criteria
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sp.ParameterName)
                ElseIf TypeOf sp.Value Is String Then
                    ' A string value without % or _ behaves like equality under LIKE, so plain
                    ' strings still match exactly.
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Non-string values, including Nothing or DBNull, are not of type String and
                    ' so take the equality branch.
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If

            Next sp

            ' Conditions of both kinds are joined with AND, so a row must satisfy every LIKE and
            ' every equality.
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(strSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15
                    Cmd.Parameters.AddRange(aspParams)

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetDataSetLike = New clsDsSerial
                        da.Fill(GetDataSetLike, "Serial")
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetDataSetLikeSortByParams"

    ''' <summary>
    ''' LIKE-or-equality filtering as in GetDataSetLike, followed by the caller's ORDER BY text.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsSerial

        Try

            ' Create where clause from parameters
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial]"
            For Each sp As SqlParameter In aspParams

                ' Add parameter as WHERE criteria
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sp.ParameterName)
                ElseIf TypeOf sp.Value Is String Then
                    ' Only the runtime type of Value chooses LIKE; the parameter's declared
                    ' SqlDbType is not consulted.
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If

            Next sp

            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            ' Appended after the WHERE for the same clause order as in GetDataSetSort.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(strSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15
                    Cmd.Parameters.AddRange(aspParams)

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetDataSetLikeSort = New clsDsSerial
                        da.Fill(GetDataSetLikeSort, "Serial")
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetDataSetByID"

    ''' <summary>
    ''' Same ID filter as GetDataTable, but the rows land in the "Serial" table of a new
    ''' clsDsSerial; an Integer argument binds here rather than to the ParamArray overload, because
    ''' an Integer is not a SqlParameter.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsSerial

        Try

            ' Create Select statement
            Const cSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial] WHERE [ID] = @ID"

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(cSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15
                    Cmd.Parameters.AddWithValue("@ID", intID)

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetDataSet = New clsDsSerial
                        ' [ID] is compared by equality, so the set holds the matching row or rows,
                        ' or an empty "Serial" table when none match.
                        da.Fill(GetDataSet, "Serial")
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetDataSetSortByID"

    ''' <summary>
    ''' ID filter plus the caller's ORDER BY text, returned as a set; the WHERE is fixed in the
    ''' constant part of the text, so only strOrderBy varies between calls.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsSerial

        Try

            ' Create Select statement
            Dim cSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(cSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15
                    Cmd.Parameters.AddWithValue("@ID", intID)

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetDataSetSort = New clsDsSerial
                        da.Fill(GetDataSetSort, "Serial")
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetRecordByID"

    ''' <summary>
    ''' Runs the same query as the Integer GetDataSet overload and returns the same shape; only the
    ''' function name in the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsSerial

        Try

            ' Create Select statement
            Const cSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial] WHERE [ID] = @ID"

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(cSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15
                    Cmd.Parameters.AddWithValue("@ID", intID)

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetRecord = New clsDsSerial
                        ' The result is a set rather than a single row, so callers read the row
                        ' from its "Serial" table and must handle that table being empty.
                        da.Fill(GetRecord, "Serial")
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetRecord: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "GetRecordByParams"

    ''' <summary>
    ''' Retrieves a record from the database matching the fields supplied in &lt;aspParams&gt;.
    ''' </summary>
    ''' <param name="aspParams">The array of SQL parameters used to match
    ''' the database record(s) to be returned.</param>
    ''' <returns>A dataset containing the returned record.</returns>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsSerial

        Try

            ' Create where clause from parameters
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], " & _
                "[Status] FROM [Serial]"
            ' Parameters are validated and turned into equality conditions exactly as in the
            ' ParamArray GetDataSet, so a match on several rows returns all of them.
            For Each sp As SqlParameter In aspParams

                ' Add parameter as WHERE criteria
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If

            Next sp

            ' No parameters means no WHERE, and every row of Serial is returned despite the
            ' single-record name.
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Create connection and command
            Using Cnn As New SqlConnection(Settings.RmsConnectionString)
                Cnn.Open()
                Using Cmd As New SqlCommand(strSQL, Cnn)

                    ' Add command parameters
                    Cmd.CommandTimeout = 15
                    ' The placeholders in the text and the names of these parameters must agree
                    ' one for one, or the server reports an undeclared variable, which is wrapped
                    ' below.
                    Cmd.Parameters.AddRange(aspParams)

                    ' Create data adapter
                    Using da As New SqlDataAdapter(Cmd)
                        GetRecord = New clsDsSerial
                        da.Fill(GetRecord, "Serial")
                    End Using
                End Using
                Cnn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message names GetRecord, which separates failures here from the GetDataSet
            ' overloads that build the same query.
            Throw New ApplicationException("clsDbSerial.GetRecord: Error retrieving data from " & _
                "table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#End Region

End Class
