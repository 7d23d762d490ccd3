' These methods read the POH_ReqBatch table: each builds a SELECT of its five columns, optionally
' adds a WHERE clause and a validated ORDER BY, and runs the query through a SqlDataAdapter with a
' 15-second command timeout. WHERE conditions come from the caller's SqlParameters: each
' parameter's name minus the '@' becomes the column name. The comparison is "=", or LIKE for
' string values in the Like variants. The DataSet methods return a filled clsDsPOH_ReqBatch, while
' the DataRow methods run inside the caller's transaction and return the first row or Nothing. No
' state is shared between calls, and any failure except a thread abort reaches the caller as an
' ApplicationException wrapping the original error.
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPOH_ReqBatch

    ' Only column names of the table, each optionally followed by ASC or DESC, are accepted as a sort string.
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Nothing skips the pattern check and is returned as it is; the callers then leave ORDER BY
        ' out.
        If strOrderBy Is Nothing Then Return strOrderBy
        ' The pattern admits one or more comma-separated names from ID, LastUpdated, Code, Name
        ' and Inactive, each optionally in square brackets and followed by ASC or DESC, with
        ' whitespace allowed around them; IgnoreCase lets "code desc" match. For example "Code
        ' DESC, [Name]" passes, while "Code DESCENDING", any other column name or an empty string
        ' fails, because at least one name is required.
        If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|LastUpdated|Code|Name|Inactive)\]?(\s+(ASC|DESC))?\s*(,\s*\[?(ID|LastUpdated|Code|Name|Inactive)\]?(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then
            ' Callers invoke this inside their Try blocks, so this exception reaches them wrapped
            ' in a further ApplicationException carrying the retrieval-error prefix.
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
        ' A valid string comes back unchanged; callers append their own strOrderBy after this
        ' check rather than the returned value.
        Return strOrderBy
    End Function

    ' Get a dataset of records from the database. In the event of an error an ApplicationException is thrown.
    ' strOrderBy is the field or field names to sort by, followed by ASC or DESC for each field.
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
        Try
            ' Holds one condition per parameter; they are joined with AND, so a row is returned
            ' only if it meets every condition.
            Dim ltParams As New List(Of String)

            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' The column in each condition is taken from the parameter name, so "@Code" yields
            ' "[Code] = @Code"; a name that is not a column of the table makes the server reject
            ' the query when Fill runs, and that error is wrapped below.
            For Each spParam As SqlParameter In aspParams
                ' Without the leading '@' the generated condition would not refer to a SQL
                ' parameter, so such a name stops the call before any SQL is sent.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters the WHERE clause is left out and every row of the table is
            ' returned.
            If ltParams.Count > 0 Then
                strSql &= " WHERE " & Join(ltParams.ToArray, " AND ")
            End If
            ' CheckOrderBy throws on a disallowed string and returns Nothing only for Nothing, so
            ' ORDER BY is appended exactly when a sort string was supplied and passed; "Code DESC"
            ' gives "... WHERE ... ORDER BY Code DESC".
            If CheckOrderBy(strOrderBy) IsNot Nothing Then strSql &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection)
                ' Fifteen seconds, shorter than the 30-second SqlCommand default, before the query
                ' is abandoned with an error.
                scmCommand.CommandTimeout = 15
                ' The caller's parameter objects are attached as they are, so their names and
                ' values bind to the placeholders written into the WHERE clause above.
                scmCommand.Parameters.AddRange(aspParams)
                ' Fill opens a closed connection and closes it again afterwards, and leaves an
                ' already open connection open, so callers may pass either state.
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsResults As New clsDsPOH_ReqBatch
                    ' Rows go into the dataset's table named "POH_ReqBatch", which Fill creates
                    ' only if the dataset has no table of that name.
                    sdaAdapter.Fill(dsResults, "POH_ReqBatch")
                    ' Returning from inside the Using blocks still disposes the adapter and the
                    ' command before the caller gets the dataset.
                    Return dsResults
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so the general handler below does not wrap it.
            Throw
        Catch exp As Exception
            ' Every other failure, including the parameter-name and sort-order checks above,
            ' surfaces as an ApplicationException with the original kept as InnerException.
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
    End Function

    ' Get a dataset of records from the database. In the event of an error an ApplicationException is thrown.
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
        Try
            Dim ltParams As New List(Of String)

            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' String values become LIKE conditions so callers can pass wildcards; any other value,
            ' DBNull included, is compared with "=". For example "@Name" = "B%" and "@Inactive" =
            ' False give "WHERE [Name] LIKE @Name AND [Inactive] = @Inactive".
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test looks at the runtime type of Value, not the parameter's SqlDbType, so a
                ' String value picks LIKE whatever type the parameter declares.
                If TypeOf spParam.Value Is String Then
                    ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If ltParams.Count > 0 Then
                strSql &= " WHERE " & Join(ltParams.ToArray, " AND ")
            End If

            ' No ORDER BY is added here, so the order of the returned rows is left to the server.
            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsResults As New clsDsPOH_ReqBatch
                    sdaAdapter.Fill(dsResults, "POH_ReqBatch")
                    Return dsResults
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
    End Function

    ' Get a dataset of records from the database. In the event of an error an ApplicationException is thrown.
    ' strOrderBy is the field or field names to sort by, followed by ASC or DESC for each field.
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String,
     ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
        Try
            Dim ltParams As New List(Of String)

            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' Conditions are built as in GetDataSetLike: LIKE for String values and "=" for
            ' everything else, all joined with AND.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If ltParams.Count > 0 Then
                strSql &= " WHERE " & Join(ltParams.ToArray, " AND ")
            End If
            ' The sort string is checked and appended only after the WHERE clause, the position
            ' SQL requires for ORDER BY.
            If CheckOrderBy(strOrderBy) IsNot Nothing Then strSql &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsResults As New clsDsPOH_ReqBatch
                    sdaAdapter.Fill(dsResults, "POH_ReqBatch")
                    Return dsResults
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
    End Function

    ' Get a dataset of records from the database. In the event of an error an ApplicationException is thrown.
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPOH_ReqBatch
        Try
            ' The query always filters on ID alone, so at most the rows carrying that one ID value
            ' come back.
            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                ' AddWithValue takes the parameter type from the Integer argument, so @ID is sent
                ' as an int.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsResults As New clsDsPOH_ReqBatch
                    ' When no row has this ID the dataset is still returned, with its table left
                    ' empty.
                    sdaAdapter.Fill(dsResults, "POH_ReqBatch")
                    Return dsResults
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
    End Function

    ' Get a dataset of records from the database. In the event of an error an ApplicationException is thrown.
    ' strOrderBy is the field or field names to sort by, followed by ASC or DESC for each field.
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPOH_ReqBatch
        Try
            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID"
            ' The validated sort string is added after the fixed WHERE on ID; with Nothing the
            ' query stays unsorted.
            If CheckOrderBy(strOrderBy) IsNot Nothing Then strSql &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsResults As New clsDsPOH_ReqBatch
                    sdaAdapter.Fill(dsResults, "POH_ReqBatch")
                    Return dsResults
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
    End Function

    ' Get a dataset of records from the database. In the event of an error an ApplicationException is thrown.
    ' The record is query by primary key.
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsPOH_ReqBatch
        Try
            ' The query and parameter are the same as in GetDataSet with an ID; only the prefix of
            ' the error message differs.
            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsResults As New clsDsPOH_ReqBatch
                    sdaAdapter.Fill(dsResults, "POH_ReqBatch")
                    Return dsResults
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetRecord: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
    End Function

    ' Get a dataset of records from the database. In the event of an error an ApplicationException is thrown.
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
        Try
            Dim ltParams As New List(Of String)

            ' The WHERE clause is built from the parameters with "=" only, and no ORDER BY is ever
            ' added.
            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If ltParams.Count > 0 Then
                strSql &= " WHERE " & Join(ltParams.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsResults As New clsDsPOH_ReqBatch
                    sdaAdapter.Fill(dsResults, "POH_ReqBatch")
                    Return dsResults
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetRecord: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
    End Function

    ' Get a dataset of records from the database. In the event of an error an ApplicationException is thrown.
    ' String parameters are treated as LIKE parameters so wild cards can be used.
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
        Try
            Dim ltParams As New List(Of String)

            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' String values turn into LIKE conditions and other values into "=", so "@Code" =
            ' "A_1" matches codes such as "AB1" through the single-character wildcard.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If ltParams.Count > 0 Then
                strSql &= " WHERE " & Join(ltParams.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsResults As New clsDsPOH_ReqBatch
                    sdaAdapter.Fill(dsResults, "POH_ReqBatch")
                    Return dsResults
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetRecord: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
    End Function

    ' Get the first record from the database. In the event of an error an ApplicationException is thrown.
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbPOH_ReqBatch.clsDrPOH_ReqBatch
        ' Stays Nothing when the query finds no rows, and that Nothing is what the caller
        ' receives.
        Dim drResult As clsDbPOH_ReqBatch.clsDrPOH_ReqBatch = Nothing
        Try
            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' The command joins stTransaction, which SqlClient requires when the connection has a
            ' pending local transaction; passing Nothing runs the query outside any transaction.
            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    ' A typed table is filled directly instead of a dataset, since only one row is
                    ' taken from it.
                    Using dtResults As New clsDbPOH_ReqBatch.clsDtPOH_ReqBatch
                        sdaAdapter.Fill(dtResults)
                        ' With neither WHERE nor ORDER BY, the row taken is whichever the server
                        ' sends first, and SQL guarantees no particular order for it.
                        If dtResults.Rows.Count > 0 Then
                            drResult = dtResults.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' Failures are wrapped here; when this happens drResult is not returned, since the
            ' throw leaves the method.
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataRow: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
        Return drResult
    End Function

    ' Get the first matching record from the database. In the event of an error an ApplicationException is thrown.
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction,
     ByVal ParamArray aspParams() As SqlParameter) As clsDbPOH_ReqBatch.clsDrPOH_ReqBatch
        Dim drResult As clsDbPOH_ReqBatch.clsDrPOH_ReqBatch = Nothing
        Try
            Dim ltParams As New List(Of String)

            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' Each parameter becomes an "=" condition on the column named after it, joined with
            ' AND, as in the DataSet methods.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If ltParams.Count > 0 Then
                strSql &= " WHERE " & Join(ltParams.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Using dtResults As New clsDbPOH_ReqBatch.clsDtPOH_ReqBatch
                        sdaAdapter.Fill(dtResults)
                        ' When several rows match, only the first one returned is kept, and no
                        ' ORDER BY decides which one that is.
                        If dtResults.Rows.Count > 0 Then
                            drResult = dtResults.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataRow: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
        Return drResult
    End Function

    ' Get the first matching record from the database. In the event of an error an ApplicationException is thrown.
    ' String parameters are treated as LIKE parameters so wild cards can be used.
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction,
     ByVal ParamArray aspParams() As SqlParameter) As clsDbPOH_ReqBatch.clsDrPOH_ReqBatch
        Dim drResult As clsDbPOH_ReqBatch.clsDrPOH_ReqBatch = Nothing
        Try
            Dim ltParams As New List(Of String)

            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' String values become LIKE conditions, other values "=", so wildcards in string
            ' parameters widen the match.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ltParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If ltParams.Count > 0 Then
                strSql &= " WHERE " & Join(ltParams.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Using dtResults As New clsDbPOH_ReqBatch.clsDtPOH_ReqBatch
                        sdaAdapter.Fill(dtResults)
                        ' Of all rows the LIKE conditions match, only the first one returned is
                        ' handed back; Nothing means none matched.
                        If dtResults.Rows.Count > 0 Then
                            drResult = dtResults.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataRow: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
        Return drResult
    End Function

    ''' <summary>
    ''' Looks up one row by ID inside the caller's transaction and returns it as the typed row, or
    ''' Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbPOH_ReqBatch.clsDrPOH_ReqBatch
        Dim drResult As clsDbPOH_ReqBatch.clsDrPOH_ReqBatch = Nothing
        Try
            Dim strSql As String = "" _
             & "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                ' The ID is sent as an int parameter named @ID, matching the placeholder in the
                ' fixed WHERE clause.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Using dtResults As New clsDbPOH_ReqBatch.clsDtPOH_ReqBatch
                        sdaAdapter.Fill(dtResults)
                        If dtResults.Rows.Count > 0 Then
                            ' Only the first row is used, so if several rows carried the same ID
                            ' the others would be ignored.
                            drResult = dtResults.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' Query or connection errors arrive here and leave as an ApplicationException naming
            ' GetDataRow, with the original as InnerException.
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataRow: Error retrieving data from table ""POH_ReqBatch"": " _
             & exp.Message, exp)
        End Try
        Return drResult
    End Function


End Class
