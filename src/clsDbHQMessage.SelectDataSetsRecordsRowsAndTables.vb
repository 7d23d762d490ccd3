Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbHQMessage


#Region " Methods - SELECT - Fill Typed DataSet "

    ''' <summary>
    ''' Returns dataset with records sorted and filtered by specified parameters.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters (in "FromDate return "ToDate" order) used to filter returned records.</param>
    ''' <returns>DataSet (clsDsHQMessage) with records sorted and filtered by specified parameters.</returns>
    ''' <remarks>Record filter uses 'LIKE'. Used for FK or non-primary key relationships searching.</remarks>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsHQMessage

        Try

            ' Build SELECT statement
            Const strSELECTStart As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            Dim aWhere As New List(Of String)
            Dim strSELECTFull As String = strSELECTStart

            Dim spParam As SqlParameter

            ' Calling with no arguments gives an empty array and an unfiltered query. Passing
            ' Nothing explicitly, or a Nothing element, raises a NullReferenceException here,
            ' which is wrapped below.
            For Each spParam In aspParams

                ' Without this check a name such as "Title" would produce "[Title] LIKE Title",
                ' which compares the column with itself and matches rows without filtering them.
                ' The exception is thrown inside the Try, so the caller receives it wrapped by the
                ' general Catch below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If (TypeOf spParam.Value Is String) Then
                    ' The column name is the parameter name with its '@' removed, so "@Title"
                    ' gives "[Title] LIKE @Title". A string value is matched with LIKE, so the
                    ' caller supplies any wildcards. A value of "Sale%" matches titles that start
                    ' with "Sale", and a value without % or _ matches only that exact text.
                    aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Every non-string value, including DBNull.Value, is compared with '='. Under
                    ' SQL Server's default ANSI_NULLS setting '= NULL' is never true, so a DBNull
                    ' filter returns no rows.
                    aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aWhere.Count > 0 Then
                ' Filters are combined with AND. "@Title" = "Sale%" and "@ToStoreID" = 3 give "
                ' WHERE [Title] LIKE @Title AND [ToStoreID] = @ToStoreID". With no parameters the
                ' WHERE clause is left off and every row is returned.
                strSELECTFull &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Execute Query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSELECTFull, scConnection)
                    ' CommandTimeout is in seconds. 15 is half the SqlCommand default of 30, so a
                    ' slow query fails sooner with a wrapped timeout error.
                    scCommand.CommandTimeout = 15
                    ' AddRange attaches the caller's own SqlParameter objects to this command. A
                    ' parameter that already belongs to another command's collection makes
                    ' AddRange throw, so each call needs its own parameter objects.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Fill dataset
                        GetDataSetLike = New clsDsHQMessage

                        ' The source table name "HQMessage" makes Fill load the rows into the
                        ' dataset's table of that name instead of a new table called "Table".
                        sdaAdapter.Fill(GetDataSetLike, "HQMessage")

                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch exError As Threading.ThreadAbortException
            ' This Catch must stay ahead of the general one. Catch clauses are tested in order, so
            ' moving it down would wrap an abort inside an ApplicationException.
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            ' Any other failure, including the '@' check above and a SQL error from an unknown
            ' column name, is wrapped with the original exception kept as InnerException.
            Throw New ApplicationException("clsDbHQMessage.GetDataSet: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Returns dataset with records sorted and filtered by specified parameters.
    ''' </summary>
    ''' <param name="strOrderBy">Fragment of SQL (e.g. a field name / comma delimited list of field names) used to order dataset. (Pass a 'null' <see langword="String"/> to return records in default order.</param>
    ''' <param name="aspParams">Array of SqlParameters (in "FromDate return "ToDate" order) used to filter returned records.</param>
    ''' <returns>DataSet (clsDsHQMessage) with records sorted and filtered by specified parameters.</returns>
    ''' <remarks>Record filter uses 'LIKE'. Used for FK or non-primary key relationships searching.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsHQMessage

        Try

            ' Build SELECT statement
            Const strSELECTStart As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            Dim aWhere As New List(Of String)
            Dim strSELECTFull As String = strSELECTStart

            Dim spParam As SqlParameter

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If (TypeOf spParam.Value Is String) Then
                    ' Same rule as GetDataSetLike: string values use LIKE with caller-supplied
                    ' wildcards, and other values use '='.
                    aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Filters are combined with AND. With no parameters every row is returned, ordered
            ' only if strOrderBy is given.
            If aWhere.Count > 0 Then
                strSELECTFull &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            If Not String.IsNullOrEmpty(strOrderBy) Then
                ' strOrderBy is appended as raw SQL text, not as a parameter, so it must be a
                ' valid ORDER BY list such as "[DateSent] DESC, [ID]". Nothing or "" keeps the
                ' server's default order.
                strSELECTFull &= " ORDER BY " & strOrderBy
            End If

            ' Execute Query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSELECTFull, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Fill dataset
                        GetDataSetLikeSort = New clsDsHQMessage

                        sdaAdapter.Fill(GetDataSetLikeSort, "HQMessage")

                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch exError As Threading.ThreadAbortException
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataSet: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Returns dataset with all records in table.
    ''' </summary>
    ''' <returns>DataSet (clsDsHQMessage) with all records in table</returns>
    ''' <remarks>Used for 'Select All' style searching. Order of records is not guaranteed.</remarks>
    Friend Shared Function GetRecord() As clsDsHQMessage

        Try

            ' Build SELECT statement
            Const stSELECTFull As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"

            ' Execute Query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(stSELECTFull, scConnection)
                    scCommand.CommandTimeout = 15

                    ' Fill dataset
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetRecord = New clsDsHQMessage

                        ' The source table name "HQMessage" directs the rows into the typed
                        ' dataset's table of that name.
                        sdaAdapter.Fill(GetRecord, "HQMessage")

                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch exError As Threading.ThreadAbortException
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            Throw New ApplicationException("clsDbHQMessage.GetRecord: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Returns dataset with singular record matching one or more primary key / unique index parameters.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters used to filter returned records. Should be PrimaryKey, or UniqueIndex parameters.</param>
    ''' <returns>DataSet (clsDsHQMessage) with singular record matching specified parameters.</returns>
    ''' <remarks>Record filter uses '='. Used for primary / unique index record searching.</remarks>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsHQMessage
        Try

            ' Build SELECT statement
            Const strSELECTStart As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            Dim aWhere As New List(Of String)
            Dim strSELECTFull As String = strSELECTStart

            Dim spParam As SqlParameter

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Unlike the Like variants, string values are also compared with '=' here, so '%'
                ' and '_' in a value are matched as literal characters.
                aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If aWhere.Count > 0 Then
                strSELECTFull &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Execute Query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSELECTFull, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Fill dataset
                        GetRecord = New clsDsHQMessage

                        ' The source table name "HQMessage" directs the rows into the typed
                        ' dataset's table of that name. Several rows are loaded if the parameters
                        ' are not unique.
                        sdaAdapter.Fill(GetRecord, "HQMessage")

                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch exError As Threading.ThreadAbortException
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            Throw New ApplicationException("clsDbHQMessage.GetRecord: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Returns dataset with records sorted and filtered by specified parameters.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters used to filter returned records.</param>
    ''' <returns>DataSet (clsDsHQMessage) with records sorted and filtered by specified parameters.</returns>
    ''' <remarks>Record filter uses 'LIKE'. Used for FK or non-primary key relationships searching.</remarks>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsHQMessage

        Try

            ' Build SELECT statement
            Const strSELECTStart As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            Dim aWhere As New List(Of String)
            Dim strSELECTFull As String = strSELECTStart

            Dim spParam As SqlParameter

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If (TypeOf spParam.Value Is String) Then
                    ' Same rule as GetDataSetLike: string values use LIKE with caller-supplied
                    ' wildcards, and other values use '='.
                    aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aWhere.Count > 0 Then
                strSELECTFull &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Execute Query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSELECTFull, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Fill dataset
                        GetRecordLike = New clsDsHQMessage

                        sdaAdapter.Fill(GetRecordLike, "HQMessage")

                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch exError As Threading.ThreadAbortException
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            Throw New ApplicationException("clsDbHQMessage.GetRecord: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try
    End Function

#End Region

#Region " Methods - SELECT - Return Typed DataRow "

    ''' <summary>
    ''' Returns a DataTable object containing all column values from the "HQMessage" table
    ''' using the specified <see cref="SqlConnection"/> object.
    ''' </summary>
    ''' <returns>A populated DataTable object containing all column values from the "HQMessage" table.</returns>
    Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrHQMessage

        Try

            ' Build SELECT statement
            Const stSELECTFull As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"

            ' Execute Query
            Using scCommand As New SqlCommand(stSELECTFull, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Fill datatable
                    Using dtTable As New clsDtHQMessage

                        ' This method never opens scConnection. Fill opens a closed connection and
                        ' closes it again afterwards, and it leaves an already open connection
                        ' open, so the caller's connection state is unchanged.
                        sdaAdapter.Fill(dtTable)
                        ' Only the first row is returned. Without ORDER BY, which row comes first
                        ' is not defined when several match. With no rows the function returns
                        ' Nothing. The cast requires the typed table to create clsDrHQMessage
                        ' rows.
                        If dtTable.Rows.Count > 0 Then GetDataRow = CType(dtTable.Rows(0), clsDrHQMessage)

                    End Using
                End Using
            End Using

        Catch exError As Threading.ThreadAbortException
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataRow: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable object containing all column values from the "HQMessage" table
    ''' matching the specified <see cref="SqlConnection"/>, and supplied parameters.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters used to filter returned record.</param>
    ''' <returns>A populated DataTable object containing all column values from the "HQMessage" table matching supplied parameters.</returns>
    Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrHQMessage

        Try

            ' Build SELECT statement
            Const strSELECTStart As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            Dim aWhere As New List(Of String)
            Dim strSELECTFull As String = strSELECTStart

            Dim spParam As SqlParameter

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Every value is compared with '=', including strings, so this overload suits
                ' primary key or unique index lookups where at most one row should match.
                aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If aWhere.Count > 0 Then
                strSELECTFull &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Execute Query
            Using scCommand As New SqlCommand(strSELECTFull, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Fill datatable
                    Using dtTable As New clsDtHQMessage

                        sdaAdapter.Fill(dtTable)
                        ' Returns Nothing when no row matches. If the filter is not unique, only
                        ' the first row in undefined order is kept.
                        If dtTable.Rows.Count > 0 Then GetDataRow = CType(dtTable.Rows(0), clsDrHQMessage)

                    End Using
                End Using
            End Using

        Catch exError As Threading.ThreadAbortException
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataRow: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable object containing all column values from the "HQMessage" table
    ''' matching the specified <see cref="SqlConnection"/>, and supplied parameters.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters used to filter returned record.</param>
    ''' <returns>A populated DataTable object containing all column values from the "HQMessage" table matching supplied parameters.</returns>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrHQMessage

        Try

            ' Build SELECT statement
            Const strSELECTStart As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            Dim aWhere As New List(Of String)
            Dim strSELECTFull As String = strSELECTStart

            Dim spParam As SqlParameter

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If (TypeOf spParam.Value Is String) Then
                    ' Same rule as GetDataSetLike: string values use LIKE with caller-supplied
                    ' wildcards, and other values use '='.
                    aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aWhere.Count > 0 Then
                strSELECTFull &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Execute Query
            Using scCommand As New SqlCommand(strSELECTFull, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Fill datatable
                    Using dtTable As New clsDtHQMessage

                        sdaAdapter.Fill(dtTable)
                        ' Returns Nothing when no row matches. With a wildcard filter several rows
                        ' can match, and only the first, in undefined order, is kept.
                        If dtTable.Rows.Count > 0 Then GetDataRowLike = CType(dtTable.Rows(0), clsDrHQMessage)

                    End Using
                End Using
            End Using

        Catch exError As Threading.ThreadAbortException
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataRow: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try
    End Function

#End Region

#Region " Methods - SELECT - Return Typed DataTable "

    ''' <summary>
    ''' Returns a DataTable object containing all column values from the "HQMessage" table.
    ''' </summary>
    ''' <returns>A populated DataTable object containing all column values from the "HQMessage" table.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtHQMessage

        Try

            ' Build SELECT statement
            Const strSELECTFull As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"

            ' Execute Query
            Using scCommand As New SqlCommand(strSELECTFull, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Fill datatable
                    GetDataTable = New clsDtHQMessage

                    ' Fill opens and closes scConnection itself when it is closed, and leaves it
                    ' open when the caller already opened it.
                    sdaAdapter.Fill(GetDataTable)

                End Using
            End Using

        Catch exError As Threading.ThreadAbortException
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataTable: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable object containing all column values from the "HQMessage" table.
    ''' </summary>
    ''' <returns>A populated DataTable object containing all column values from the "HQMessage" table.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtHQMessage

        Try

            ' Build SELECT statement
            Const strSELECTStart As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage] ORDER BY "
            ' There is no empty check here. An empty or Nothing strOrderBy leaves a bare "ORDER BY
            ' " and the query fails, which reaches the caller as an ApplicationException.
            Dim strSELECTFull As String = strSELECTStart & strOrderBy

            ' Execute Query
            Using scCommand As New SqlCommand(strSELECTFull, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Fill datatable
                    GetDataTableSort = New clsDtHQMessage

                    ' Fill opens and closes scConnection itself when it is closed, and leaves it
                    ' open when the caller already opened it.
                    sdaAdapter.Fill(GetDataTableSort)

                End Using
            End Using

        Catch exError As Threading.ThreadAbortException
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataTable: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable object containing all column values from the "HQMessage" table
    ''' matching the specified <see cref="SqlConnection"/>, and supplied parameters.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters used to filter returned records.</param>
    ''' <returns>A populated DataTable object containing all column values from the "HQMessage" table matching supplied parameters.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtHQMessage

        Try

            ' Build SELECT statement
            Const strSELECTStart As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            Dim aWhere As New List(Of String)
            Dim strSELECTFull As String = strSELECTStart

            Dim spParam As SqlParameter

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Every value is compared with '=', including strings, so wildcard characters in a
                ' value are not expanded.
                aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If aWhere.Count > 0 Then
                strSELECTFull &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Execute Query
            Using scCommand As New SqlCommand(strSELECTFull, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Fill datatable
                    GetDataTable = New clsDtHQMessage

                    ' Fill opens and closes scConnection itself when it is closed, and leaves it
                    ' open when the caller already opened it.
                    sdaAdapter.Fill(GetDataTable)

                End Using
            End Using

        Catch exError As Threading.ThreadAbortException
            Throw  ' Pass ThreadAbortException up the chain.
        Catch exError As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataTable: Error retrieving data from table ""HQMessage"": " & exError.Message, exError)
        End Try
    End Function


#End Region

End Class
