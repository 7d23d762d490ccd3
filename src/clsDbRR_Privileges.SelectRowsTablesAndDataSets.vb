Partial Friend NotInheritable Class clsDbRR_Privileges
    ''' <summary>
    ''' Get filled DataRow with all fields in table based on parameters.
    ''' </summary>
    ''' <param name="aspParams">SqlClient.SqlParameters, one per field to use to find row. If value is a string it will use "LIKE" instead of "=". Leading "@" is required on ParameterName.</param>
    ''' <returns>clsDrRR_Privileges Object</returns>
    ''' <remarks>ParameterName (trimmed of leading "@") needs to match fieldname in table
    ''' If multiple SqlParameters are passed they are joined in an "AND".</remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRR_Privileges
        Dim drRR_Privileges As clsDrRR_Privileges = Nothing
        Try
            Dim aList As New List(Of String)
            ' Every query in this class selects the same seven columns, so each method fills
            ' the same typed schema.
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
            For Each sp As SqlClient.SqlParameter In aspParams
                ' This is checked before CheckParameterName so that a missing "@" gets its own
                ' message. Trim below strips the "@" to give the column name, so "@UserID"
                ' becomes "[UserID] LIKE @UserID" or "[UserID] = @UserID".
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                CheckParameterName(sp.ParameterName)
                ' A string value is matched with LIKE, so "%" and "_" in it act as wildcards:
                ' "adm%" matches every value that starts with "adm". A DBNull value is not a
                ' String, so it takes the "=" branch, and "= NULL" matches no row under the
                ' server's default null handling.
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' With no parameters there is no WHERE clause and the whole table is read, of
            ' which only the first row is kept. Two filters give "... WHERE [UserID] = @UserID
            ' AND [Deleted] = @Deleted".
            If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    ' The query is abandoned after 15 seconds, and the resulting timeout
                    ' surfaces through the catch below.
                    cm.CommandTimeout = 15
                    ' A SqlParameter can belong to only one command's parameter collection, so
                    ' the same instances cannot be passed to a second query; callers must
                    ' build new ones for each call. Every name placed in the WHERE text above
                    ' must have its parameter added here.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm), _
                     dt As New clsDtRR_Privileges
                        da.Fill(dt)
                        ' Only the first row is returned, and with no ORDER BY it is not fixed
                        ' which row comes first among several matches. Nothing is returned
                        ' when no row matches. The cast relies on clsDtRR_Privileges creating
                        ' clsDrRR_Privileges rows.
                        If dt.Rows.Count > 0 Then drRR_Privileges = CType(dt.Rows(0), clsDrRR_Privileges)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            ' A thread abort is rethrown as is, so the general handler below does not wrap it
            ' in an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure, such as a timeout, a column name that does not exist or a
            ' bad sort clause, is rethrown as an ApplicationException with the original kept
            ' as InnerException.
            Throw New ApplicationException("clsDbRR_Privileges.GetDataRow: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return drRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataRow with all fields in table based on primary key.
    ''' </summary>
    ''' <param name="intID">System.Int32</param>
    ''' <returns>clsDrRR_Privileges Object</returns>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrRR_Privileges
        Dim drRR_Privileges As clsDrRR_Privileges = Nothing
        Try
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges] WHERE [ID] = @ID"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm), _
                     dt As New clsDtRR_Privileges
                        da.Fill(dt)
                        ' Nothing is returned when no row has this ID.
                        If dt.Rows.Count > 0 Then drRR_Privileges = CType(dt.Rows(0), clsDrRR_Privileges)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataRow: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return drRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataTable with all rows and fields in the table with no criteria or order (clsDtRR_Privileges).
    ''' </summary>
    ''' <returns>clsDtRR_Privileges Object</returns>
    Friend Shared Function GetDataTable() As clsDtRR_Privileges
        Dim dtRR_Privileges As clsDtRR_Privileges
        Try
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtRR_Privileges = New clsDtRR_Privileges
                        ' The result is an empty table rather than Nothing when RR_Privileges
                        ' has no rows.
                        da.Fill(dtRR_Privileges)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return dtRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataTable with all rows and fields in the table with no criteria and specified SortOrder (clsDtRR_Privileges).
    ''' </summary>
    ''' <param name="strOrderBy">SortOrder clause without the "ORDER BY"</param>
    ''' <returns>clsDtRR_Privileges Object</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtRR_Privileges
        Dim dtRR_Privileges As clsDtRR_Privileges
        Try
            ' strOrderBy must be a non-empty clause such as "[UserID], [ID] DESC"; an empty
            ' one leaves a bare ORDER BY that the server rejects.
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges] ORDER BY " & CheckOrderBy(strOrderBy)
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtRR_Privileges = New clsDtRR_Privileges
                        da.Fill(dtRR_Privileges)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return dtRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataTable with specified rows. (clsDtRR_Privileges).
    ''' </summary>
    ''' <returns>clsDtRR_Privileges Object</returns>
    ''' <param name="aspParams">SqlClient.SqlParameters, one per field to use to find row. Value is assumed to be equals. Leading "@" is required on ParameterName.</param>
    ''' <remarks>ParameterName (trimmed of leading "@") needs to match fieldname in table
    ''' If multiple SqlParameters are passed they are joined in an "AND".</remarks>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_Privileges
        Dim dtRR_Privileges As clsDtRR_Privileges
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                CheckParameterName(sp.ParameterName)
                ' Unlike the Like variants, every value here, strings included, is compared
                ' with "=", so a "%" in a string is matched literally.
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' With no parameters there is no WHERE clause and every row is returned.
            If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtRR_Privileges = New clsDtRR_Privileges
                        da.Fill(dtRR_Privileges)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return dtRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataTable with specified rows and Order. (clsDtRR_Privileges).
    ''' </summary>
    ''' <param name="strOrderBy">SortOrder clause without the "ORDER BY"</param>
    ''' <param name="aspParams">SqlClient.SqlParameters, one per field to use to find row. Value is assumed to be equals. Leading "@" is required on ParameterName.</param>
    ''' <returns>clsDtRR_Privileges Object</returns>
    ''' <remarks>ParameterName (trimmed of leading "@") needs to match fieldname in table
    ''' If multiple SqlParameters are passed they are joined in an "AND".</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_Privileges
        Dim dtRR_Privileges As clsDtRR_Privileges
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                CheckParameterName(sp.ParameterName)
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            ' ORDER BY must follow the WHERE clause, so it is appended only after the filters
            ' are joined.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtRR_Privileges = New clsDtRR_Privileges
                        da.Fill(dtRR_Privileges)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return dtRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataTable with specified rows. (clsDtRR_Privileges).
    ''' </summary>
    ''' <returns>clsDtRR_Privileges Object</returns>
    ''' <param name="aspParams">SqlClient.SqlParameters, one per field to use to find row. If value is a string it will use "LIKE" instead of "=". Leading "@" is required on ParameterName.</param>
    ''' <remarks>ParameterName (trimmed of leading "@") needs to match fieldname in table
    ''' If multiple SqlParameters are passed they are joined in an "AND".</remarks>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_Privileges
        Dim dtRR_Privileges As clsDtRR_Privileges
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                CheckParameterName(sp.ParameterName)
                ' This follows the same rule as GetDataRowLike: strings match through LIKE
                ' with wildcards, and any other value, DBNull included, matches through "=".
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtRR_Privileges = New clsDtRR_Privileges
                        da.Fill(dtRR_Privileges)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return dtRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataTable with specified rows and Order. (clsDtRR_Privileges).
    ''' </summary>
    ''' <param name="strOrderBy">SortOrder clause without the "ORDER BY"</param>
    ''' <param name="aspParams">SqlClient.SqlParameters, one per field to use to find row. If value is a string it will use "LIKE" instead of "=". Leading "@" is required on ParameterName.</param>
    ''' <returns>clsDtRR_Privileges Object</returns>
    ''' <remarks>ParameterName (trimmed of leading "@") needs to match fieldname in table
    ''' If multiple SqlParameters are passed they are joined in an "AND".</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_Privileges
        Dim dtRR_Privileges As clsDtRR_Privileges
        Try
            Dim aList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                CheckParameterName(sp.ParameterName)
                ' Strings match through LIKE with wildcards, and other values through "=", as
                ' in GetDataTableLike.
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            ' The sort clause is appended after the WHERE clause, and it must be non-empty to
            ' pass as valid SQL.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtRR_Privileges = New clsDtRR_Privileges
                        da.Fill(dtRR_Privileges)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return dtRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataTable with specified row.
    ''' </summary>
    ''' <param name="intID">System.Int32</param>
    ''' <returns>clsDtRR_Privileges Object</returns>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtRR_Privileges
        Dim dtRR_Privileges As clsDtRR_Privileges
        Try
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges] WHERE [ID] = @ID"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtRR_Privileges = New clsDtRR_Privileges
                        ' The table is empty rather than Nothing when no row has this ID.
                        da.Fill(dtRR_Privileges)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return dtRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataTable with specified row.
    ''' </summary>
    ''' <param name="strOrderBy">SortOrder clause without the "ORDER BY"</param>
    ''' <param name="intID">System.Int32</param>
    ''' <returns>clsDtRR_Privileges Object</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtRR_Privileges
        Dim dtRR_Privileges As clsDtRR_Privileges
        Try
            ' Sorting applies only to the rows that have this ID, so the clause changes the
            ' result only when several rows share it.
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtRR_Privileges = New clsDtRR_Privileges
                        da.Fill(dtRR_Privileges)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return dtRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataSet with all rows and fields in the table with no criteria or order (clsDsRR_Privileges).
    ''' </summary>
    ''' <returns>clsDsRR_Privileges Object with all rows and fields in the "RR_Privileges" table</returns>
    ''' <remarks>DataSet will contain a DataTable named "RR_Privileges"</remarks>
    Friend Shared Function GetDataSet() As clsDsRR_Privileges
        Dim dsRR_Privileges As clsDsRR_Privileges
        Try
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dsRR_Privileges = New clsDsRR_Privileges
                        ' The source table name must match the typed table's name so the rows
                        ' land in that table instead of in a new table added to the set.
                        da.Fill(dsRR_Privileges, "RR_Privileges")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return dsRR_Privileges
    End Function
    ''' <summary>
    ''' Get filled DataSet with all rows and fields in the table with no criteria and specified SortOrder (clsDsRR_Privileges).
    ''' </summary>
    ''' <param name="strOrderBy">SortOrder clause without the "ORDER BY"</param>
    ''' <returns>clsDsRR_Privileges Object with all rows and fields in the "RR_Privileges" table</returns>
    ''' <remarks>DataSet will contain a DataTable named "RR_Privileges"</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsRR_Privileges
        Dim dsRR_Privileges As clsDsRR_Privileges
        Try
            Dim strSql As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges] ORDER BY " & CheckOrderBy(strOrderBy)
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dsRR_Privileges = New clsDsRR_Privileges
                        ' The same table name rule as GetDataSet applies here; the sort clause
                        ' must be non-empty.
                        da.Fill(dsRR_Privileges, "RR_Privileges")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
        End Try
        Return dsRR_Privileges
    End Function
    ''' <summary>
    ''' Allows only column names, brackets, dots, commas and spaces (with ASC/DESC) in a sort clause.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Nothing and "" both pass this check and are returned unchanged. That leaves a bare
        ' "ORDER BY", which the server rejects, so callers must pass a non-empty clause.
        ' "[RoleID] DESC, [ID]" passes; anything with parentheses, quotes or semicolons is
        ' rejected.
        If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        Return strOrderBy
    End Function
    ''' <summary>
    ''' Allows only "@" followed by letters, digits and underscores as a parameter name.
    ''' </summary>
    Private Shared Sub CheckParameterName(ByVal strParameterName As String)
        ' The name is concatenated straight into the SQL text, so only "@" followed by
        ' letters, digits and underscores is accepted; the value itself travels as a
        ' parameter. "@UserID" passes, while "@User ID" or "@[UserID]" is rejected.
        If Not Text.RegularExpressions.Regex.IsMatch(strParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & strParameterName)
    End Sub
End Class
