Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbRecordDeletedLog

#Region "Select Methods"

    ''' <summary>
    ''' Returns a filled typed dataset of all data in the table
    ''' </summary>
    ''' <returns>typed dataset</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRecord() As clsDsRecordDeletedLog

        ' Any failure is rethrown as an ApplicationException whose message starts with this
        ' prefix, with the original kept as InnerException.
        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetRecord: "

        Try
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog]"

            '// create data adapter and fill dataset
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' This overload opens and owns its own connection from the settings string. The
                ' overloads taking scConnection leave the connection to the caller.
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The limit is fifteen seconds. A query running longer raises a SqlException,
                    ' which the catch below wraps.
                    scCommand.CommandTimeout = 15
                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        ' When no rows match, the result is an empty dataset, not Nothing. If Fill
                        ' fails, the catch throws, so a partly filled dataset is never returned.
                        GetRecord = New clsDsRecordDeletedLog()
                        ' Rows go into the dataset table named "RecordDeletedLog". Fill adds a new
                        ' table if none by that name exists.
                        sdaDataAdapter.Fill(GetRecord, "RecordDeletedLog")
                    End Using
                End Using
                ' Closing here and disposing at End Using have the same effect, so the connection
                ' is never left open after return.
                scConnection.Close()
            End Using
        Catch errException As ThreadAbortException
            ' It is rethrown unwrapped so an aborting thread still surfaces as
            ' ThreadAbortException rather than as an ApplicationException.
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled typed dataset of all data in the table filtered by the passed parameters
    ''' </summary>
    ''' <returns>typed dataset</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsRecordDeletedLog

        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetRecord: "

        Try
            ' With no parameters the list stays empty, no WHERE is added and every row is
            ' returned. Several parameters are joined with AND.
            Dim lstWhere As New List(Of String)
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog]"

            '// generate WHERE clause
            For Each colParam As SqlParameter In aspParams
                ' The name serves both as the placeholder and, without "@", as the column name, so
                ' it must match a column. "@StoreID" gives "[StoreID] = @StoreID".
                If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
                ' Trim removes "@" from both ends. The bracketed name goes into the SQL text as
                ' given, and a name that is not a column fails at the server and is wrapped below.
                lstWhere.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
            Next

            '// add filter
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            '// create data adapter and fill dataset
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' These same parameter objects are attached to this command. ADO.NET lets a
                    ' parameter belong to only one collection at a time, so pass new parameter
                    ' objects on each call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        GetRecord = New clsDsRecordDeletedLog()
                        sdaDataAdapter.Fill(GetRecord, "RecordDeletedLog")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch errException As ThreadAbortException
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled typed dataset of all data in the table filtered by the passed parameters.
    ''' Filter is performed with the LIKE operator for strings.
    ''' </summary>
    ''' <returns>typed dataset</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRecordDeletedLog

        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetRecord: "

        Try
            Dim lstWhere As New List(Of String)
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog]"

            '// generate WHERE clause
            For Each colParam As SqlParameter In aspParams
                If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
                ' Only String values get LIKE, so "%" and "_" inside them act as wildcards;
                ' "Item%" matches every value starting with Item. Other types, including Nothing
                ' and DBNull, fall through to "=".
                If TypeOf colParam.Value Is String Then
                    lstWhere.Add("[" & colParam.ParameterName.Trim("@"c) & "] LIKE " & colParam.ParameterName)
                Else
                    ' "=" against a DBNull value matches no rows under the default ANSI_NULLS
                    ' setting.
                    lstWhere.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
                End If
            Next

            '// add filter
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            '// create data adapter and fill dataset
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        GetRecordLike = New clsDsRecordDeletedLog()
                        sdaDataAdapter.Fill(GetRecordLike, "RecordDeletedLog")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch errException As ThreadAbortException
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first data row of the table
    ''' </summary>
    ''' <returns>typed data row or Nothing</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrRecordDeletedLog

        ' This overload and the other scConnection overloads never open or close the connection
        ' themselves. Fill opens a closed connection for the call and leaves an already open one
        ' open.
        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetDataRow: "

        ' This stays Nothing when the query returns no rows.
        GetDataRow = Nothing

        Try
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog]"

            '// create data adapter and fill table
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtRecordDeletedLog()
                        sdaDataAdapter.Fill(dtTable)
                        ' Without ORDER BY the server may return rows in any order, so which row
                        ' comes first is not fixed. Only that row is returned and the others are
                        ' discarded.
                        If dtTable.Rows.Count > 0 Then GetDataRow = CType(dtTable.Rows(0), clsDrRecordDeletedLog)
                    End Using
                End Using
            End Using
        Catch errException As ThreadAbortException
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first data row of the table filtered by the passed parameters
    ''' </summary>
    ''' <returns>typed data row or Nothing</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrRecordDeletedLog

        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetDataRow: "

        GetDataRow = Nothing

        Try
            Dim lstWhere As New List(Of String)
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog]"

            '// generate WHERE clause
            For Each colParam As SqlParameter In aspParams
                If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
                lstWhere.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
            Next

            '// add filter
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            '// create data adapter and fill table
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtRecordDeletedLog()
                        sdaDataAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then GetDataRow = CType(dtTable.Rows(0), clsDrRecordDeletedLog)
                    End Using
                End Using
            End Using
        Catch errException As ThreadAbortException
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first data row of the table filtered by the passed parameters.
    ''' Filter is performed with the LIKE operator for strings.
    ''' </summary>
    ''' <returns>typed data row or Nothing</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrRecordDeletedLog

        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetDataRow: "

        GetDataRowLike = Nothing

        Try
            Dim lstWhere As New List(Of String)
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog]"

            '// generate WHERE clause
            For Each colParam As SqlParameter In aspParams
                If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
                ' This uses the same rule as GetRecordLike: LIKE for String values and "=" for
                ' everything else.
                If TypeOf colParam.Value Is String Then
                    lstWhere.Add("[" & colParam.ParameterName.Trim("@"c) & "] LIKE " & colParam.ParameterName)
                Else
                    lstWhere.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
                End If
            Next

            '// add filter
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            '// create data adapter and fill table
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtRecordDeletedLog()
                        sdaDataAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then GetDataRowLike = CType(dtTable.Rows(0), clsDrRecordDeletedLog)
                    End Using
                End Using
            End Using
        Catch errException As ThreadAbortException
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled typed data table of all data in the table
    ''' </summary>
    ''' <returns>typed data table</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtRecordDeletedLog

        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetDataTable: "

        Try
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog]"

            '// create data adapter and fill table
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    ' When no rows match, the result is an empty typed table, not Nothing.
                    GetDataTable = New clsDtRecordDeletedLog()
                    sdaDataAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch errException As ThreadAbortException
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled typed data table of all data in the table, sorted by the passed expression
    ''' </summary>
    ''' <returns>typed data table</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtRecordDeletedLog

        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetDataTable: "

        ' The sort expression is validated before any query runs, so an invalid one never reaches
        ' the server.
        Try
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog] ORDER BY " & CheckOrderBy(strOrderBy)

            '// create data adapter and fill table
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDtRecordDeletedLog()
                    sdaDataAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch errException As ThreadAbortException
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled typed data table of all data in the table filtered by the passed parameters
    ''' </summary>
    ''' <returns>typed data table</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRecordDeletedLog

        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetDataTable: "

        Try
            Dim lstWhere As New List(Of String)
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog]"

            '// generate WHERE clause
            For Each colParam As SqlParameter In aspParams
                If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
                lstWhere.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
            Next

            '// add filter
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            '// create data adapter and fill table
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    GetDataTable = New clsDtRecordDeletedLog()
                    sdaDataAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch errException As ThreadAbortException
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled typed data table of all data in the table filtered by the passed parameters,
    ''' sorted by the passed expression
    ''' </summary>
    ''' <returns>typed data table</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRecordDeletedLog

        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetDataTable: "

        Try
            ' The WHERE clause is built first because ORDER BY has to follow it in the statement.
            Dim lstWhere As New List(Of String)
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog]"

            '// generate WHERE clause
            For Each colParam As SqlParameter In aspParams
                If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
                lstWhere.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
            Next

            '// add filter
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            '// add sort order
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            '// create data adapter and fill table
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDtRecordDeletedLog()
                    sdaDataAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch errException As ThreadAbortException
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled typed data table of all data in the table filtered by the passed parameters.
    ''' Filter is performed with the LIKE operator for strings.
    ''' </summary>
    ''' <returns>typed data table</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRecordDeletedLog

        Const THIS_METHOD As String = "clsDbRecordDeletedLog.GetDataTable: "

        Try
            Dim lstWhere As New List(Of String)
            '// build sql command: select all fields from the table
            Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] " & _
             "FROM [RecordDeletedLog]"

            '// generate WHERE clause
            For Each colParam As SqlParameter In aspParams
                If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
                If TypeOf colParam.Value Is String Then
                    lstWhere.Add("[" & colParam.ParameterName.Trim("@"c) & "] LIKE " & colParam.ParameterName)
                Else
                    lstWhere.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
                End If
            Next

            '// add filter
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            '// create data adapter and fill table
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    GetDataTableLike = New clsDtRecordDeletedLog()
                    sdaDataAdapter.Fill(GetDataTableLike)
                End Using
            End Using
        Catch errException As ThreadAbortException
            Throw
        Catch errException As Exception
            Throw New ApplicationException(THIS_METHOD & "Error retrieving data from table ""RecordDeletedLog"": " + errException.Message, errException)
        End Try

    End Function

    ''' <summary>
    ''' Checks that a sort expression only names columns of the table, each optionally followed by ASC or DESC
    ''' </summary>
    ''' <returns>the unchanged sort expression</returns>
    ''' <remarks></remarks>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        ' Every sort item must name one of these columns, compared without regard to case.
        Dim astrColumns() As String = {"TableName", "IDFieldName", "RecordID", "WhenDeleted", "StoreID", "DBTimeStamp", "ID"}

        ' Split on commas, "[WhenDeleted] DESC, ID" gives two items and both are valid.
        ' "WhenDeleted DESC, " is rejected because its empty last item has no words.
        For Each strItem As String In strOrderBy.Split(","c)
            ' Only spaces separate words. A tab leaves "ID<tab>DESC" as one word, which matches no
            ' column.
            Dim astrWords() As String = strItem.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' One word is a bare column and two are a column plus a direction. Three or more, such
            ' as "ID DESC X", are rejected.
            Dim blnValid As Boolean = astrWords.Length = 1 OrElse astrWords.Length = 2
            If blnValid Then
                ' Brackets are stripped only for the comparison. TrimStart and TrimEnd remove
                ' every leading "[" and every trailing "]".
                Dim strColumn As String = astrWords(0).TrimStart("["c).TrimEnd("]"c)
                blnValid = astrColumns.Contains(strColumn, StringComparer.OrdinalIgnoreCase)
            End If
            If blnValid AndAlso astrWords.Length = 2 Then
                blnValid = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
            End If
            ' One bad item rejects the whole expression. The GetDataTableSort callers catch this
            ' ArgumentException and rethrow it wrapped in an ApplicationException. A Nothing
            ' expression fails in Split with a NullReferenceException, which is wrapped the same
            ' way.
            If Not blnValid Then Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
        Next

        ' The expression is returned as passed, so the caller's casing, brackets and spacing reach
        ' the SQL unchanged.
        Return strOrderBy

    End Function

#End Region

End Class
