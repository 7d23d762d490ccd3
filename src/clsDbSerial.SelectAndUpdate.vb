' Reads and updates rows of the Serial table through ADO.NET. Update changes one row by ID on a
' connection and transaction the caller supplies. Every other method opens its own connection from
' Settings.RmsConnectionString, fills a new clsDtSerial, and returns either that table or its
' first row. Filters come from SqlParameter objects: each parameter name, stripped of "@", becomes
' a bracketed column name compared with that same parameter, and the conditions are joined with
' AND, so callers must name parameters after columns. Each method rethrows ThreadAbortException as
' it is and wraps any other failure in an ApplicationException that keeps the original as
' InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSerial

#Region "Update"

    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Dim lstParams As New List(Of String)
        Dim strSql As String
        Dim sp As SqlParameter

        Try
            For Each sp In aspParams
                ' The name is checked before any SQL is built, because the same name is written
                ' into the statement as the placeholder; a name without "@" would not bind as a
                ' parameter.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' TrimStart strips only leading "@" characters, so "@StoreID" becomes the column
                ' [StoreID] and the placeholder stays "@StoreID".
                lstParams.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            strSql = "UPDATE [Serial] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"
            Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
                ' SqlCommand measures CommandTimeout in seconds, so a statement running longer
                ' than 15 seconds fails and is wrapped by the handler below; every query in this
                ' class uses the same limit.
                cmdCommand.CommandTimeout = 15
                ' @ID is added apart from the caller's parameters. A caller parameter also named
                ' @ID would appear twice among the command's parameters.
                cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's SqlParameter objects are attached as they are, so their Value and
                ' type settings supply the SET expressions.
                cmdCommand.Parameters.AddRange(aspParams)
                ' The affected-row count is discarded, so an ID with no matching row completes
                ' without an error.
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so the general handler below does not
            ' wrap it.
            Throw
        Catch ex As Exception
            ' The original exception stays in InnerException; its message is also copied into the
            ' new message for logs that show only the top level.
            Throw New ApplicationException("clsDbSerial.Update: Error updating record in table ""Serial"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "Get Data Row"

    ''' <summary>
    ''' Returns the first row of the unfiltered table, or Nothing when the table is empty. The query
    ''' has no ORDER BY, so the server decides which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrSerial
        Dim drData As clsDrSerial = Nothing
        Dim strSQL As String

        Try
            ' This column list is repeated in every query in this class, so adding or removing a
            ' column means changing each copy.
            strSQL = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.CommandTimeout = 15
                    Using daData As New SqlDataAdapter(cmdCommand)
                        Using dtData As New clsDtSerial
                            daData.Fill(dtData)
                            ' The cast to clsDrSerial depends on clsDtSerial producing rows of
                            ' that type; only the first row is kept, and any further matches are
                            ' dropped.
                            If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrSerial)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataRow: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrSerial
        Dim drData As clsDrSerial = Nothing
        Dim lstWhere As New List(Of String)
        Dim sp As SqlParameter
        Dim strSQL As String

        Try
            strSQL = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Trim removes "@" from both ends of the name, unlike the TrimStart used in
                ' Update, so a trailing "@" is also dropped from the column name.
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' Join here is the Visual Basic Strings.Join; the WHERE keyword is appended only when
            ' at least one condition exists, so an empty filter still leaves valid SQL.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.CommandTimeout = 15
                    ' The parameters are bound after the SQL text is final, and their names must
                    ' match the placeholders written into lstWhere.
                    cmdCommand.Parameters.AddRange(aspParams)
                    Using daData As New SqlDataAdapter(cmdCommand)
                        Using dtData As New clsDtSerial
                            daData.Fill(dtData)
                            If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrSerial)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataRow: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrSerial
        Dim drData As clsDrSerial = Nothing
        Dim lstWhere As New List(Of String)
        Dim sp As SqlParameter
        Dim strSQL As String

        Try
            strSQL = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The test is on the runtime type of Value: Nothing, DBNull and numbers fall to
                ' "=", so only String values get pattern matching.
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.CommandTimeout = 15
                    cmdCommand.Parameters.AddRange(aspParams)
                    Using daData As New SqlDataAdapter(cmdCommand)
                        Using dtData As New clsDtSerial
                            daData.Fill(dtData)
                            If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrSerial)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataRow: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Looks up a row by its ID and returns Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrSerial
        Dim drData As clsDrSerial = Nothing
        Dim strSQL As String

        Try
            strSQL = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    cmdCommand.Parameters.AddWithValue("@ID", intID)
                    Using daData As New SqlDataAdapter(cmdCommand)
                        Using dtData As New clsDtSerial
                            daData.Fill(dtData)
                            If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrSerial)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataRow: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

#End Region

#Region "Get Data Table"

    ''' <summary>
    ''' Returns every row of Serial in the order the server gives; an empty table is returned, not
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtSerial
        ' dtData is assigned only inside the Try; if anything fails, the method throws, so the
        ' Return below is reached only after a successful Fill.
        Dim dtData As clsDtSerial
        Dim strSQL As String

        Try
            strSQL = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.CommandTimeout = 15
                    Using daData As New SqlDataAdapter(cmdCommand)
                        dtData = New clsDtSerial
                        daData.Fill(dtData)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Returns every row sorted by strOrderBy. Because the sort text is appended to the SQL
    ''' directly rather than bound as a parameter, it is first checked against a pattern.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtSerial
        Dim dtData As clsDtSerial
        Dim strSQL As String

        Try
            ' The pattern, matched case-insensitively, accepts a comma-separated list of items.
            ' Each item is a plain word or a bracketed name of word characters and spaces,
            ' optionally dotted, and optionally followed by ASC or DESC. "[StoreID] DESC, ID"
            ' passes, but anything with a semicolon, quote or parenthesis fails. Appending ""
            ' turns Nothing into an empty string so IsMatch gets no null. An empty or blank string
            ' also passes, leaving a bare ORDER BY that the server rejects.
            If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' The pattern checks only the shape of the sort text, not whether the names are
            ' columns of Serial; unknown names fail at the server and are wrapped below.
            strSQL = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial] ORDER BY " & strOrderBy
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.CommandTimeout = 15
                    Using daData As New SqlDataAdapter(cmdCommand)
                        dtData = New clsDtSerial
                        daData.Fill(dtData)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Returns all rows matching every parameter by equality. With no parameters there is no WHERE
    ''' clause, and the whole table comes back.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtSerial
        Dim dtData As clsDtSerial
        Dim lstWhere As New List(Of String)
        Dim sp As SqlParameter
        Dim strSQL As String

        Try
            strSQL = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' As in the row lookups, each parameter name becomes both a column and a
                ' placeholder, so "@Status" yields "[Status] = @Status".
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.CommandTimeout = 15
                    cmdCommand.Parameters.AddRange(aspParams)
                    Using daData As New SqlDataAdapter(cmdCommand)
                        dtData = New clsDtSerial
                        daData.Fill(dtData)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Combines the equality filter with a checked sort. The WHERE clause is built first because
    ''' SQL requires it to come before ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtSerial
        Dim dtData As clsDtSerial
        Dim lstWhere As New List(Of String)
        Dim sp As SqlParameter
        Dim strSQL As String

        Try
            strSQL = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' The sort text is checked only after the parameter names, so a parameter missing its
            ' "@" is reported before a bad sort order.
            If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' The checked sort text is appended as it is, after any WHERE clause.
            strSQL &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.CommandTimeout = 15
                    cmdCommand.Parameters.AddRange(aspParams)
                    Using daData As New SqlDataAdapter(cmdCommand)
                        dtData = New clsDtSerial
                        daData.Fill(dtData)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtSerial
        Dim dtData As clsDtSerial
        Dim lstWhere As New List(Of String)
        Dim sp As SqlParameter
        Dim strSQL As String

        Try
            strSQL = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' A string value without wildcards still goes through LIKE, which then acts as an
                ' exact match, apart from any _ or [ characters in it that LIKE treats specially.
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.CommandTimeout = 15
                    cmdCommand.Parameters.AddRange(aspParams)
                    Using daData As New SqlDataAdapter(cmdCommand)
                        dtData = New clsDtSerial
                        daData.Fill(dtData)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Same as GetDataTableLike with a checked ORDER BY appended after the WHERE clause; strOrderBy
    ''' comes first because a ParamArray must be the last parameter.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtSerial
        Dim dtData As clsDtSerial
        Dim lstWhere As New List(Of String)
        Dim sp As SqlParameter
        Dim strSQL As String

        Try
            strSQL = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' Same sort pattern as GetDataTableSort; a sort order that fails it is thrown here and
            ' wrapped by the handler below, so callers see both kinds of failure as
            ' ApplicationException.
            If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSQL, scConnection)
                    cmdCommand.CommandTimeout = 15
                    ' All caller parameters are bound, whether they became LIKE or "=" conditions,
                    ' since each one's placeholder appears in the WHERE text.
                    cmdCommand.Parameters.AddRange(aspParams)
                    Using daData As New SqlDataAdapter(cmdCommand)
                        dtData = New clsDtSerial
                        daData.Fill(dtData)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

#End Region

End Class
