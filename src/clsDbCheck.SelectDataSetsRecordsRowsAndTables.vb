' Reads rows of the Check table into the typed classes clsDsCheck, clsDtCheck and clsDrCheck,
' returning them as a whole data set, a table or a single row. Every method selects the same six
' columns. The methods differ only in how they filter and sort: by ID through a fixed @ID
' parameter, by caller-supplied SqlParameters whose names also serve as column names, or with an
' ORDER BY string that must first match a whitelist pattern. The data-set methods run on the
' connection alone, while the table and row methods also bind a SqlTransaction so they can read
' inside work the caller has already begun. Each method wraps every failure except a thread abort
' in an ApplicationException that names the method group and the table.
Partial Friend NotInheritable Class clsDbCheck

#Region " Retrieve Data "

    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDsCheck
        Try
            ' Holds one condition per parameter; they are joined with AND, so a row is returned
            ' only if it meets all of them.
            Dim aList As New List(Of String)
            Const strSql As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]"
            Dim strQuery As String = strSql
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Names without a leading '@' are rejected before any SQL runs, because the name
                ' is pasted into the statement both as the column and as the placeholder. The
                ' exception raised here is caught below and wrapped again with the method prefix.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' Only a String value turns the test into LIKE; a DBNull or Nothing value
                    ' takes the = branch.
                    If TypeOf (spParam.Value) Is String Then
                        ' Trim strips '@' from both ends of the name, so "@StoreID" becomes
                        ' "[StoreID] LIKE @StoreID". The bracketed name comes straight from the
                        ' parameter, so it must be a real column of Check or the server rejects
                        ' the query.
                        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                    Else
                        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next
            If aList.Count > 0 Then
                ' Join places AND between the conditions. For example, "@AccountName" holding a
                ' string and "@StoreID" holding an integer give " WHERE [AccountName] LIKE
                ' @AccountName AND [StoreID] = @StoreID".
                strQuery &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            ' ORDER BY cannot take a parameter, so the text is checked against a pattern. The
            ' pattern allows only comma-separated identifiers, each optionally bracketed or dotted
            ' and followed by an optional ASC or DESC. "[AccountName] DESC, StoreID" passes, while
            ' "ID; DELETE" fails on the semicolon. A Nothing value becomes "", which fails because
            ' at least one identifier is required, so a sort is mandatory here.
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?)*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            strQuery &= " ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' The timeout is in seconds; a slower query raises a SqlException, which the catch
                ' below wraps.
                scCommand.CommandTimeout = 15
                ' The same array that built the WHERE text is bound here, so the names in the SQL
                ' and in the collection always agree. A SqlParameter can belong to only one
                ' command's collection at a time.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCheck
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' but leaves an already open connection open. Rows go into the data set's
                    ' table named "Check", which Fill creates if the data set has no table by that
                    ' name.
                    sdaAdapter.Fill(dsData, "Check")
                    Return dsData
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps every other failure, including the name and sort checks above, and keeps the
            ' original as InnerException.
            Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer _
    ) As clsDsCheck
        Try
            Const strQuery As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]" _
             & " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCheck
                    sdaAdapter.Fill(dsData, "Check")
                    Return dsData
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet with an ORDER BY added. The sort string is still
    ''' validated and required, even though it only orders the rows that match that one ID.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer _
    ) As clsDsCheck
        Try
            Const strSql As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]" _
             & " WHERE [ID] = @ID"
            ' Uses the same whitelist as GetDataSetLikeSort, so a Nothing or blank sort throws
            ' before the query runs.
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?)*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' The sort goes after the WHERE clause already held in strSql, giving "... WHERE [ID]
            ' = @ID ORDER BY ...".
            Dim strQuery As String = strSql & " ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCheck
                    sdaAdapter.Fill(dsData, "Check")
                    Return dsData
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same query as GetDataSet with an ID; only the method label in the error message
    ''' differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer _
    ) As clsDsCheck
        Try
            Const strSql As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]" _
             & " WHERE [ID] = @ID"
            Dim strQuery As String = strSql
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCheck
                    sdaAdapter.Fill(dsData, "Check")
                    Return dsData
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetRecord: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDsCheck
        Try
            Dim aList As New List(Of String)
            Const strSql As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]"
            Dim strQuery As String = strSql
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' Strings are compared with = here, so "Smi%" matches only that literal text.
                    aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters the query is left unfiltered, so the whole table is returned.
            If aList.Count > 0 Then
                strQuery &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCheck
                    sdaAdapter.Fill(dsData, "Check")
                    Return dsData
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetRecord: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like the ParamArray GetRecord, except that String values switch to LIKE as in
    ''' GetDataSetLikeSort; no sort is applied.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDsCheck
        Try
            Dim aList As New List(Of String)
            Const strSql As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]"
            Dim strQuery As String = strSql
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    If TypeOf (spParam.Value) Is String Then
                        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                    Else
                        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next
            If aList.Count > 0 Then
                strQuery &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCheck
                    sdaAdapter.Fill(dsData, "Check")
                    Return dsData
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetRecord: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the unfiltered select inside stTransaction and returns the first row read, or Nothing
    ''' when the table is empty. Without ORDER BY the server does not guarantee which row comes
    ''' first, and every row is read to obtain one.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction _
    ) As clsDbCheck.clsDrCheck
        ' Starts as Nothing so that an empty result falls through to the Return below.
        Dim drRow As clsDbCheck.clsDrCheck = Nothing
        Try
            Const strQuery As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]"
            ' Binding stTransaction lets the read run inside the caller's transaction. SqlClient
            ' requires this when the connection has a pending local transaction, and accepts
            ' Nothing when it has none.
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' A typed table is filled directly, with no data set around it.
                    Using dtTable As New clsDtCheck
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' The cast relies on the rows of clsDtCheck being clsDrCheck objects;
                            ' otherwise an InvalidCastException is raised, and the catch below
                            ' wraps it.
                            drRow = CType(dtTable.Rows(0), clsDbCheck.clsDrCheck)
                        End If
                    End Using ' dtTable
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
        ' Returned outside the Try, so the empty case and the found case share one exit.
        Return drRow
    End Function

    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDbCheck.clsDrCheck
        Dim drRow As clsDbCheck.clsDrCheck = Nothing
        Try
            Dim aList As New List(Of String)
            Const strSql As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]"
            Dim strQuery As String = strSql
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                strQuery &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtCheck
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            drRow = CType(dtTable.Rows(0), clsDbCheck.clsDrCheck)
                        End If
                    End Using ' dtTable
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>
    ''' LIKE form of the row lookup: String values are compared with LIKE and others with =. Returns
    ''' the first matching row read inside stTransaction, or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDbCheck.clsDrCheck
        Dim drRow As clsDbCheck.clsDrCheck = Nothing
        Try
            Dim aList As New List(Of String)
            Const strSql As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]"
            Dim strQuery As String = strSql
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    If TypeOf (spParam.Value) Is String Then
                        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                    Else
                        aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next
            If aList.Count > 0 Then
                strQuery &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtCheck
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            drRow = CType(dtTable.Rows(0), clsDbCheck.clsDrCheck)
                        End If
                    End Using ' dtTable
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>
    ''' Returns the first row whose ID equals intID, read inside stTransaction, or Nothing when no
    ''' row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer _
    ) As clsDbCheck.clsDrCheck
        Dim drRow As clsDbCheck.clsDrCheck = Nothing
        Try
            Const strQuery As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]" _
             & " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtCheck
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            drRow = CType(dtTable.Rows(0), clsDbCheck.clsDrCheck)
                        End If
                    End Using ' dtTable
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>
    ''' Returns every row of Check as a typed table read inside stTransaction. When Check has no
    ''' rows it returns an empty table, never Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction _
    ) As clsDbCheck.clsDtCheck
        Try
            Const strQuery As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]"
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' Unlike in GetDataRow, the table is not in a Using block, because it is
                    ' handed to the caller, who then owns it.
                    Dim dtTable As New clsDtCheck
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole table inside stTransaction with a required ORDER BY that must pass the same
    ''' whitelist as the other sort methods.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction _
    ) As clsDbCheck.clsDtCheck
        Try
            Const strSql As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]"
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?)*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' The sort is appended straight after FROM [Check], since this query has no WHERE
            ' clause.
            Dim strQuery As String = strSql & " ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDtCheck
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads an exact-match filtered table inside stTransaction. With no parameters it returns the
    ''' whole table, like the two-argument GetDataTable.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDbCheck.clsDtCheck
        Try
            Dim aList As New List(Of String)
            Const strSql As String = "SELECT" _
             & " [ID]" _
             & ", [LookupCode]" _
             & ", [AccountName]" _
             & ", [StatusCode]" _
             & ", [DBTimeStamp]" _
             & ", [StoreID]" _
             & " FROM [Check]"
            Dim strQuery As String = strSql
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' Every value, String or not, is compared with =, matching the ParamArray
                    ' GetRecord and GetDataRow rather than the LIKE methods.
                    aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If aList.Count > 0 Then
                strQuery &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDtCheck
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using ' sdaAdapter
            End Using ' scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

#End Region ' Retrieve Data

End Class
