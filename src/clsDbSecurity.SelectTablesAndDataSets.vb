Partial Friend NotInheritable Class clsDbSecurity

#Region " Select Methods "
    ''' <summary>Get a populated typed DataTable based on the primary key including any nullable columns.</summary>
    ''' <param name="intID">Unique integer identifier of the record to retrieve.</param>
    ''' <returns>Typed DataTable containing 0 or 1 row.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataTable.</remarks>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtSecurity

        Try
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security] WHERE [ID] = @ID"

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    ' A query running longer than 15 seconds fails with a timeout, which is then
                    ' wrapped like any other error.
                    cmdSelect.CommandTimeout = 15
                    ' AddWithValue takes its type from the Integer argument, so @ID is sent as an
                    ' int.
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        ' The table is created just before Fill. A missing ID yields an empty
                        ' table rather than Nothing, and a failed Fill returns no table at all,
                        ' only the exception.
                        GetDataTable = New clsDtSecurity()
                        da.Fill(GetDataTable)
                    End Using
                End Using
                ' Close runs only on success. If Open or Fill throws, the Using block still closes
                ' and disposes the connection.
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is passed on unchanged, so the general catch below does not turn it
            ' into an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure, such as a failed Open, a timeout or an SQL error, is wrapped.
            ' The original is kept as InnerException and its message is appended.
            Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated typed DataTable based on the primary key including any nullable columns.</summary>
    ''' <param name="strOrderBy">Sort expression.</param>
    ''' <param name="intID">Unique integer identifier of the record to retrieve.</param>
    ''' <returns>Typed DataTable containing 0 or 1 row.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataTable.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtSecurity

        Try
            ' The check runs before any connection is opened, so a rejected expression costs no
            ' database round trip. Because it sits inside the Try, its ApplicationException
            ' reaches the caller wrapped again by the catch below.
            ValidateOrderBy(strOrderBy)
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataTableSort = New clsDtSecurity()
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated DataSet with data table "Security" containing all rows.</summary>
    ''' <returns>Typed DataSet with data table "Security" populated with 0 to many rows.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataSet.</remarks>
    Friend Shared Function GetDataSet() As clsDsSecurity

        ' A call with no arguments binds to this overload rather than the ParamArray one, because
        ' VB prefers the candidate that needs no ParamArray expansion. Both return every row.
        Try
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security]"

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSet = New clsDsSecurity
                        ' Filling by the name "Security" loads the rows into the typed DataSet's
                        ' own Security table. Any other name would make the adapter add a separate
                        ' untyped table.
                        da.Fill(GetDataSet, "Security")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated DataSet with data table "Security" containing all rows with custom sort.</summary>
    ''' <param name="strOrderBy">Sort expression.</param>
    ''' <returns>Typed DataSet with data table "Security" populated with 0 to many rows.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataSet.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsSecurity

        ' A call with only a sort expression binds to this overload, not to the ParamArray one
        ' below.
        Try
            ValidateOrderBy(strOrderBy)
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security] " & _
                "ORDER BY " & strOrderBy

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsSecurity
                        da.Fill(GetDataSetSort, "Security")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated typed DataTable based on a custom, parameterized select SQL statement using the 'Like' operator.</summary>
    ''' <returns>Typed DataTable containing 0 to many rows.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataTable.</remarks>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtSecurity

        Try
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security]"

            ' Build SQL Where clause based on supplied parameters
            Dim lstSql As New List(Of String)
            ' An empty ParamArray skips the loop entirely.
            For Each pa As SqlClient.SqlParameter In aspParams
                ' The name minus its "@" also becomes the column name in the WHERE text, so each
                ' parameter must be named after a column of Security. For example, "@StoreID"
                ' filters on [StoreID]. Trim strips "@" from both ends of the name. This
                ' ApplicationException is raised inside the Try, so the catch below wraps it a
                ' second time.
                If Not pa.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pa.ParameterName)
                ' String values are compared with LIKE, so the caller supplies any wildcards. A
                ' value of "frm%" matches every entry starting with "frm", and a value with no
                ' wildcard acts as an exact match. Any other type, DBNull included, is compared
                ' with =.
                If TypeOf pa.Value Is String Then
                    lstSql.Add("[" & pa.ParameterName.Trim("@"c) & "] LIKE " & pa.ParameterName)
                Else
                    lstSql.Add("[" & pa.ParameterName.Trim("@"c) & "] = " & pa.ParameterName)
                End If
            Next
            ' Filters are joined with AND. With no parameters no WHERE clause is added, and every
            ' row comes back.
            If lstSql.Count > 0 Then strSQL &= " WHERE " & Join(lstSql.ToArray(), " AND ")

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    ' The caller's own parameter objects join this command's collection. A
                    ' SqlParameter can belong to only one collection at a time, so build new
                    ' parameter objects for each call.
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataTableLike = New clsDtSecurity()
                        da.Fill(GetDataTableLike)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated typed DataTable with custom sorting based on a custom, parameterized select SQL statement using the 'Like' operator.</summary>
    ''' <param name="strOrderBy">Sort expression.</param>
    ''' <returns>Typed DataTable containing 0 to many rows.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataTable.</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtSecurity

        Try
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security]"

            ' Build SQL Where clause based on supplied parameters
            Dim lstSql As New List(Of String)
            ' Each parameter name is checked and turned into a filter before the sort is validated
            ' and appended.
            For Each pa As SqlClient.SqlParameter In aspParams
                If Not pa.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pa.ParameterName)
                If TypeOf pa.Value Is String Then
                    lstSql.Add("[" & pa.ParameterName.Trim("@"c) & "] LIKE " & pa.ParameterName)
                Else
                    lstSql.Add("[" & pa.ParameterName.Trim("@"c) & "] = " & pa.ParameterName)
                End If
            Next
            If lstSql.Count > 0 Then strSQL &= " WHERE " & Join(lstSql.ToArray(), " AND ")
            ' Parameter names are checked first, so a bad name is reported ahead of a bad sort
            ' expression.
            ValidateOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataTableLikeSort = New clsDtSecurity()
                        da.Fill(GetDataTableLikeSort)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated DataSet with data table "Security" based on a custom parameterized select SQL statement.</summary>
    ''' <returns>Typed DataSet with data table "Security" populated with 0 to many rows.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataSet.</remarks>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSecurity

        Try
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security]"

            ' Build SQL Where clause based on supplied parameters
            Dim lstSql As New List(Of String)
            For Each pa As SqlClient.SqlParameter In aspParams
                If Not pa.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pa.ParameterName)
                ' Unlike the Like variants, every filter here uses =, strings included, so a "%"
                ' in a value is compared as plain text.
                lstSql.Add("[" & pa.ParameterName.Trim("@"c) & "] = " & pa.ParameterName)
            Next
            If lstSql.Count > 0 Then strSQL &= " WHERE " & Join(lstSql.ToArray(), " AND ")

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSet = New clsDsSecurity
                        da.Fill(GetDataSet, "Security")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated DataSet with data table "Security" based on a custom parameterized select SQL statement using the 'Like' operator.</summary>
    ''' <returns>Typed DataSet with data table "Security" populated with 0 to many rows.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataSet.</remarks>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSecurity

        Try
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security]"

            ' Build SQL Where clause based on supplied parameters
            Dim lstSql As New List(Of String)
            For Each pa As SqlClient.SqlParameter In aspParams
                If Not pa.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pa.ParameterName)
                ' Strings get LIKE, and every other value type gets an exact = match.
                If TypeOf pa.Value Is String Then
                    lstSql.Add("[" & pa.ParameterName.Trim("@"c) & "] LIKE " & pa.ParameterName)
                Else
                    lstSql.Add("[" & pa.ParameterName.Trim("@"c) & "] = " & pa.ParameterName)
                End If
            Next
            If lstSql.Count > 0 Then strSQL &= " WHERE " & Join(lstSql.ToArray(), " AND ")

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSetLike = New clsDsSecurity
                        da.Fill(GetDataSetLike, "Security")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated DataSet with data table "Security" based on a custom parameterized select SQL statement using the 'Like' operator with custom sort.</summary>
    ''' <param name="strOrderBy">Sort expression.</param>
    ''' <returns>Typed DataSet with data table "Security" populated with 0 to many rows.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataSet.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSecurity

        Try
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security]"

            ' Build SQL Where clause based on supplied parameters
            Dim lstSql As New List(Of String)
            For Each pa As SqlClient.SqlParameter In aspParams
                If Not pa.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pa.ParameterName)
                ' Strings get LIKE, and every other value type gets an exact = match. The ORDER BY
                ' is appended only after the WHERE clause is complete.
                If TypeOf pa.Value Is String Then
                    lstSql.Add("[" & pa.ParameterName.Trim("@"c) & "] LIKE " & pa.ParameterName)
                Else
                    lstSql.Add("[" & pa.ParameterName.Trim("@"c) & "] = " & pa.ParameterName)
                End If
            Next
            If lstSql.Count > 0 Then strSQL &= " WHERE " & Join(lstSql.ToArray(), " AND ")
            ValidateOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSetLikeSort = New clsDsSecurity
                        da.Fill(GetDataSetLikeSort, "Security")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated DataSet with data table "Security" based on a custom parameterized select SQL statement with custom sort.</summary>
    ''' <param name="strOrderBy">Sort expression.</param>
    ''' <returns>Typed DataSet with data table "Security" populated with 0 to many rows.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataSet.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSecurity

        Try
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security]"

            ' Build SQL Where clause based on supplied parameters
            Dim lstSql As New List(Of String)
            For Each pa As SqlClient.SqlParameter In aspParams
                If Not pa.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pa.ParameterName)
                ' Every filter uses =, strings included. Only the sort differs from the unsorted
                ' GetDataSet overload.
                lstSql.Add("[" & pa.ParameterName.Trim("@"c) & "] = " & pa.ParameterName)
            Next
            If lstSql.Count > 0 Then strSQL &= " WHERE " & Join(lstSql.ToArray(), " AND ")
            ValidateOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsSecurity
                        da.Fill(GetDataSetSort, "Security")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated DataSet with data table "Security" based on primary key including any nullable columns.</summary>
    ''' <param name="intID">Unique integer identifier of the record to retrieve.</param>
    ''' <returns>Typed DataSet with data table "Security" populated with 0 or 1 row.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataSet.</remarks>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsSecurity

        ' An Integer argument binds here, since the ParamArray overload only takes SqlParameter
        ' values. A missing ID leaves the Security table empty.
        Try
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security] WHERE [ID] = @ID"

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSet = New clsDsSecurity
                        da.Fill(GetDataSet, "Security")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Get a populated DataSet with data table "Security" based on primary key including any nullable columns.</summary>
    ''' <param name="strOrderBy">Sort expression.</param>
    ''' <param name="intID">Unique integer identifier of the record to retrieve.</param>
    ''' <returns>Typed DataSet with data table "Security" populated with 0 or 1 row.</returns>
    ''' <exception cref="System.ApplicationException">Thrown if a database access error occurs.</exception>
    ''' <remarks>This procedure will always return a DataSet.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsSecurity

        Try
            ' The sort expression is checked before the SQL text is built, so nothing reaches the
            ' database if it is rejected.
            ValidateOrderBy(strOrderBy)
            Dim strSQL As String = _
                "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
                "FROM [Security] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmdSelect As New SqlClient.SqlCommand(strSQL, cn)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsSecurity
                        da.Fill(GetDataSetSort, "Security")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>Rejects a sort expression that holds anything but column names, brackets, commas, periods and sort keywords.</summary>
    ''' <param name="strOrderBy">Sort expression.</param>
    Private Shared Sub ValidateOrderBy(ByVal strOrderBy As String)
        ' Uses the same rule as CheckOrderBy: Nothing and an empty string both pass unchecked.
        ' Otherwise only a comma-separated list of column names, each optionally followed by ASC
        ' or DESC, is allowed. "[FormName] DESC, ID" passes, while "LEN(FormName)", any other
        ' word, or anything holding a quote or semicolon is rejected.
        CheckOrderBy(strOrderBy)
    End Sub

#End Region

End Class
