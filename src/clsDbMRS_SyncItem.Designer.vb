Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMRS_SyncItem

#Region " Get DataRow(s) "

    ' Get single data row.
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrMRS_SyncItem

        ' Declare return object.
        Dim drData As clsDrMRS_SyncItem = Nothing

        Try

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    Using dtData As New clsDtMRS_SyncItem

                        ' Fill DataTable.
                        sdaData.Fill(dtData)
                        If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrMRS_SyncItem)

                    End Using

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return drData

    End Function

    ' Get single data row.
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrMRS_SyncItem

        ' Declare return object.
        Dim drData As clsDrMRS_SyncItem = Nothing

        Try

            ' Specify where clause.
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Add parameters.
                scmSQL.Parameters.AddRange(aspParams)

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    Using dtData As New clsDtMRS_SyncItem

                        ' Fill DataTable.
                        sdaData.Fill(dtData)
                        If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrMRS_SyncItem)

                    End Using

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return drData

    End Function

    ' Get single data row using the "like" operator for string parameters.
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrMRS_SyncItem

        ' Declare return object.
        Dim drData As clsDrMRS_SyncItem = Nothing

        Try

            ' Specify where clause using "LIKE".
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Add parameters.
                scmSQL.Parameters.AddRange(aspParams)

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    Using dtData As New clsDtMRS_SyncItem

                        ' Fill DataTable.
                        sdaData.Fill(dtData)
                        If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrMRS_SyncItem)

                    End Using

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return drData

    End Function

    ' Get single data row.
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intSyncItemID As Integer) As clsDrMRS_SyncItem

        ' Declare return object.
        Dim drData As clsDrMRS_SyncItem = Nothing

        Try

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem] WHERE [SyncItemID] = @SyncItemID"

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Add parameters.
                scmSQL.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    Using dtData As New clsDtMRS_SyncItem

                        ' Fill DataTable.
                        sdaData.Fill(dtData)
                        If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrMRS_SyncItem)

                    End Using

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return drData

    End Function

#End Region

#Region " Get DataTable "

    ' Get data table.
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtMRS_SyncItem

        ' Declare return object.
        Dim dtData As clsDtMRS_SyncItem

        Try

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    dtData = New clsDtMRS_SyncItem

                    ' Fill DataTable.
                    sdaData.Fill(dtData)

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return dtData

    End Function

    ' Get data table.
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtMRS_SyncItem

        ' Declare return object.
        Dim dtData As clsDtMRS_SyncItem

        Try

            ' Validate sort clause.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort clause: " & strOrderBy)

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If Trim(strOrderBy) <> "" Then strSQL &= " ORDER BY " & strOrderBy

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    dtData = New clsDtMRS_SyncItem

                    ' Fill DataTable.
                    sdaData.Fill(dtData)

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return dtData

    End Function

    ' Get data table.
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_SyncItem

        ' Declare return object.
        Dim dtData As clsDtMRS_SyncItem

        Try

            ' Specify where clause.
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Add parameters.
                scmSQL.Parameters.AddRange(aspParams)

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    dtData = New clsDtMRS_SyncItem

                    ' Fill DataTable.
                    sdaData.Fill(dtData)

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return dtData

    End Function

    ' Get data table.
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_SyncItem

        ' Declare return object.
        Dim dtData As clsDtMRS_SyncItem

        Try

            ' Specify where clause.
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' Validate sort clause.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort clause: " & strOrderBy)

            ' Add order by.
            If Trim(strOrderBy) <> "" Then strSQL &= " ORDER BY " & strOrderBy

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Add parameters.
                scmSQL.Parameters.AddRange(aspParams)

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    dtData = New clsDtMRS_SyncItem

                    ' Fill DataTable.
                    sdaData.Fill(dtData)

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return dtData

    End Function

    ' Get a data table using the "like" operator for string parameters.
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_SyncItem

        ' Declare return object.
        Dim dtData As clsDtMRS_SyncItem

        Try

            ' Specify where clause using "LIKE".
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Add parameters.
                scmSQL.Parameters.AddRange(aspParams)

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    dtData = New clsDtMRS_SyncItem

                    ' Fill DataTable.
                    sdaData.Fill(dtData)

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return dtData

    End Function

    ' Get a data table using the "like" operator for string parameters.
    Friend Shared Function GetDataTableLikeSort _
        (ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
        As clsDtMRS_SyncItem

        ' Declare return object.
        Dim dtData As clsDtMRS_SyncItem

        Try

            ' Specify where clause using "LIKE".
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' Validate sort clause.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort clause: " & strOrderBy)

            ' Add order by.
            If Trim(strOrderBy) <> "" Then strSQL &= " ORDER BY " & strOrderBy

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Add parameters.
                scmSQL.Parameters.AddRange(aspParams)

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    dtData = New clsDtMRS_SyncItem

                    ' Fill DataTable.
                    sdaData.Fill(dtData)

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return dtData

    End Function

    ' Get data table.
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intSyncItemID As Integer) As clsDtMRS_SyncItem

        ' Declare return object.
        Dim dtData As clsDtMRS_SyncItem

        Try

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem] WHERE [SyncItemID] = @SyncItemID"

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Add parameters.
                scmSQL.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    dtData = New clsDtMRS_SyncItem

                    ' Fill DataTable.
                    sdaData.Fill(dtData)

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return dtData

    End Function

    ' Get data table.
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intSyncItemID As Integer) As clsDtMRS_SyncItem

        ' Declare return object.
        Dim dtData As clsDtMRS_SyncItem

        Try

            ' Validate sort clause.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort clause: " & strOrderBy)

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem] WHERE [SyncItemID] = @SyncItemID"
            If Trim(strOrderBy) <> "" Then strSQL &= " ORDER BY " & strOrderBy

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Add parameters.
                scmSQL.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataTable.
                    dtData = New clsDtMRS_SyncItem

                    ' Fill DataTable.
                    sdaData.Fill(dtData)

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return dtData

    End Function

#End Region

#Region " Get DataSet "

    ' Get data set.
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsMRS_SyncItem

        ' Declare return object.
        Dim dsData As clsDsMRS_SyncItem

        Try

            ' Build SQL statement.
            Dim strSQL As String
            strSQL = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            ' Create SQL command.
            Dim scmSQL As New SqlClient.SqlCommand(strSQL, scConnection)
            Try

                ' Decrease the database timeout.
                scmSQL.CommandTimeout = 15

                ' Create SqlDataAdapter.
                Dim sdaData As New SqlClient.SqlDataAdapter(scmSQL)
                Try

                    ' Create DataSet.
                    dsData = New clsDsMRS_SyncItem

                    ' Fill DataSet.
                    sdaData.Fill(dsData, "MRS_SyncItem")

                Finally
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()
                End Try

            Finally
                If Not (scmSQL Is Nothing) Then scmSQL.Dispose()
            End Try

        Catch thrExcept As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & exError.Message, exError)
        End Try

        ' Return value.
        Return dsData

    End Function

#End Region

End Class
