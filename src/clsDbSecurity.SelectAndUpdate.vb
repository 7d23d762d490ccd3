Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSecurity

#Region "Update Methods"

#Region "Update Method 17"

    ''' <summary>
    ''' This routine updates an existing row in the [Security] table by passing in params.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="intID"></param>
    ''' <param name="aspParams"></param>
    ''' <remarks></remarks>
    Friend Shared Overloads Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        '   Build a list of updates
        Dim lstUpdates As New List(Of String)

        ' The SET list is built from the parameter names, so each name without its leading '@'
        ' must be a column of [Security]. The connection must already be open. Because this
        ' overload attaches no transaction, it cannot run on a connection that has an open
        ' SqlTransaction. An ID that matches no row updates nothing and raises no error.
        Try

            '   Add the list of parameters
            For Each spParam As SqlParameter In aspParams
                '   Check for '@' at start of parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This throw sits inside the Try, so the handler below wraps it again. Callers
                    ' find this message in the InnerException, not at the top level.
                    Throw New ApplicationException($"Parameter name missing leading '@'. Parameter: {spParam.ParameterName}")
                Else
                    ' Only a leading '@' is stripped, and the full name is reused as the
                    ' placeholder, so AddRange below binds each value to its own column. For
                    ' example, "@StoreID" and "@ColumnTitle" give "[StoreID] = @StoreID,
                    ' [ColumnTitle] = @ColumnTitle". An empty aspParams leaves nothing after SET,
                    ' and the server rejects the statement.
                    lstUpdates.Add($"[{spParam.ParameterName.TrimStart("@"c)}] = {spParam.ParameterName}")
                End If
            Next

            '   Define the SQL string
            Dim strSQL As String = "UPDATE [Security] " & _
             "SET " & String.Join(", ", lstUpdates.ToArray) & " " & _
             "WHERE [ID] = @ID"
#If DEBUGSQL Then
            ' This only compiles when DEBUGSQL is defined, and Debug.Print only writes in DEBUG
            ' builds. The text shows placeholders, never values.
            Debug.Print(strSQL)
#End If
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' The timeout is 15 seconds. A timeout surfaces as the wrapped
                ' ApplicationException below.
                cmdToExecute.CommandTimeout = 15
                '   Add the [ID] parameter manually
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                '   Add the rest of the parameters
                cmdToExecute.Parameters.AddRange(aspParams)
                '   Execute the query
                cmdToExecute.ExecuteNonQuery()
            End Using  ' cmdToExecute

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it never gets wrapped in an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure, including a bad column name or an empty SET, comes out as an
            ' ApplicationException with the original kept as InnerException.
            Throw New ApplicationException("clsDbSecurity.Update: Error updating record in table ""Security"": " & ex.Message, ex)
        End Try

    End Sub

#End Region  '   Update Method 17

#Region "Update Method 18"

    ''' <summary>
    ''' This will update a single row.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="intID"></param>
    ''' <param name="strFormName"></param>
    ''' <param name="strClassName"></param>
    ''' <param name="strControlType"></param>
    ''' <param name="strControlName"></param>
    ''' <param name="intControlIndex"></param>
    ''' <param name="intReadDisableCode"></param>
    ''' <param name="intChangeDisableCode"></param>
    ''' <param name="strColumnTitle"></param>
    ''' <param name="intStoreID"></param>
    ''' <remarks></remarks>
    Friend Shared Overloads Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer, _
        ByVal strFormName As String, _
        ByVal strClassName As String, _
        ByVal strControlType As String, _
        ByVal strControlName As String, _
        ByVal intControlIndex As Integer, _
        ByVal intReadDisableCode As Integer, _
        ByVal intChangeDisableCode As Integer, _
        ByVal strColumnTitle As String, _
        ByVal intStoreID As Integer)

        ' This overwrites all nine data columns of the row with the given values, leaving only
        ' [ID] and [DBTimeStamp] out of the SET. It runs inside stTransaction, so the caller
        ' decides whether to commit or roll back. stTransaction must belong to scConnection, and
        ' an ID that matches no row changes nothing without an error.
        Try

            '   Define the SQL string
            Dim strSQL As String = "UPDATE [Security] " & _
             "SET [FormName] = @FormName, [ClassName] = @ClassName, [ControlType] = @ControlType, [ControlName] = @ControlName, [ControlIndex] = @ControlIndex, [ReadDisableCode] = @ReadDisableCode, [ChangeDisableCode] = @ChangeDisableCode, [ColumnTitle] = @ColumnTitle, [StoreID] = @StoreID " & _
             "WHERE [ID] = @ID"
#If DEBUGSQL Then
            Debug.Print(strSQL)
#End If
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' FormName, ClassName and ColumnTitle send Nothing as SQL NULL.
                If strFormName Is Nothing Then
                    cmdToExecute.Parameters.Add("@FormName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@FormName", SqlDbType.NVarChar).Value = strFormName
                End If
                If strClassName Is Nothing Then
                    cmdToExecute.Parameters.Add("@ClassName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@ClassName", SqlDbType.NVarChar).Value = strClassName
                End If
                cmdToExecute.Parameters.Add("@ControlType", SqlDbType.NVarChar).Value = strControlType
                cmdToExecute.Parameters.Add("@ControlName", SqlDbType.NVarChar).Value = strControlName
                cmdToExecute.Parameters.Add("@ControlIndex", SqlDbType.Int).Value = intControlIndex
                cmdToExecute.Parameters.Add("@ReadDisableCode", SqlDbType.Int).Value = intReadDisableCode
                cmdToExecute.Parameters.Add("@ChangeDisableCode", SqlDbType.Int).Value = intChangeDisableCode
                If strColumnTitle Is Nothing Then
                    cmdToExecute.Parameters.Add("@ColumnTitle", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@ColumnTitle", SqlDbType.NVarChar).Value = strColumnTitle
                End If
                cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' The affected-row count is not checked.
                cmdToExecute.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.Update: Error updating record in table ""Security"": " & ex.Message, ex)
        End Try

    End Sub

#End Region  '   Update Method 18

#Region "Update Method 19"

    ''' <summary>
    ''' This routine updates an existing row in the [Security] table by passing in params.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="intID"></param>
    ''' <param name="aspParams"></param>
    ''' <remarks></remarks>
    Friend Shared Overloads Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        '   Build the list of values to change
        Dim lstUpdates As New List(Of String)

        ' This works the same way as the overload above, except that the command is enlisted in
        ' stTransaction. That lets it run on a connection with an open transaction, and the change
        ' stays uncommitted until the caller commits.
        Try

            '   Add the list of parameters
            For Each spParam As SqlParameter In aspParams
                '   Check for '@' at start of parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException($"Parameter name missing leading '@'. Parameter: {spParam.ParameterName}")
                Else
                    ' For example, "@ReadDisableCode" becomes "[ReadDisableCode] =
                    ' @ReadDisableCode". The name must match the placeholder that AddRange binds.
                    lstUpdates.Add($"[{spParam.ParameterName.TrimStart("@"c)}] = {spParam.ParameterName}")
                End If
            Next

            '   Define the SQL string
            Dim strSQL As String = "UPDATE [Security] " & _
             "SET " & String.Join(", ", lstUpdates.ToArray) & " " & _
             "WHERE [ID] = @ID"
#If DEBUGSQL Then
            Debug.Print(strSQL)
#End If
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                '   Add the [ID] parameter manually
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                '   Add the rest of the parameters
                cmdToExecute.Parameters.AddRange(aspParams)
                '   Execute the query
                cmdToExecute.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.Update: Error updating record in table ""Security"": " & ex.Message, ex)
        End Try

    End Sub

#End Region  '   Update Method 19

#End Region  '   Update Methods

#Region "Get DataRow Methods"

#Region "Get DataRow Method 17"

    ''' <summary>
    ''' This will return a clsDrSecurity of the first row found, or Nothing if none.
    ''' </summary>
    ''' <returns>clsDrSecurity or Nothing</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow() As clsDrSecurity

        ' With no WHERE and no ORDER BY, the whole table is read, and SQL Server alone decides
        ' which row comes back first. Nothing is returned only when the table is empty.
        Dim drReturn As clsDrSecurity = Nothing

        Try

            '   Define the SQL string
            Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
             "FROM [Security]"
#If DEBUGSQL Then
            Debug.Print(strSQL)
#End If
            '   New Connection
            Using conConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                '   Open the Connection
                conConnection.Open()
                '   New Command
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, conConnection)
                    cmdToExecute.CommandTimeout = 15
                    '   Fill the DataTable via a DataAdapter
                    Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        Using dtTable As clsDtSecurity = New clsDtSecurity
                            adpToFill.Fill(dtTable)
                            '   If there's a match, update the DataRow
                            If dtTable.Rows.Count > 0 Then
                                ' This cast holds only while clsDtSecurity creates its rows as
                                ' clsDrSecurity. Otherwise it raises InvalidCastException, which
                                ' is wrapped below.
                                drReturn = DirectCast(dtTable.Rows(0), clsDrSecurity)
                            End If
                        End Using  '   dtTable
                    End Using  '   adpToFill
                End Using  '   cmdToExecute
                '   Close the Connection
                conConnection.Close()
            End Using  '   conConnection

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

#End Region  '   Get DataRow Method 17

#Region "Get DataRow Method 18"

    ''' <summary>
    ''' This will return a clsDrSecurity of the first row found, or Nothing if none.
    ''' </summary>
    ''' <param name="aspParams"></param>
    ''' <returns>clsDrSecurity or Nothing</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrSecurity

        ' Every parameter becomes an equality filter, and the filters are joined with AND. An
        ' empty aspParams adds no WHERE and behaves like the parameterless overload.
        Dim drReturn As clsDrSecurity = Nothing

        Dim lstFilters As List(Of String) = New List(Of String)

        Try

            '   Define the SQL string
            Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
             "FROM [Security]"

            '   Add the list of parameters
            For Each spParam As SqlParameter In aspParams
                '   Check for '@' at start of parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException($"Parameter name missing leading '@'. Parameter: {spParam.ParameterName}")
                Else
                    ' Trim strips '@' from both ends of the name. For example, "@StoreID" and
                    ' "@FormName" give "WHERE [StoreID] = @StoreID AND [FormName] = @FormName". A
                    ' DBNull value turns into "= NULL", which never matches, so no row comes back.
                    lstFilters.Add($"[{spParam.ParameterName.Trim("@"c)}] = {spParam.ParameterName}")
                End If
            Next

            '   If we have values in the lstFilters, then add them to the strSQL as WHERE parameters
            If lstFilters.Count > 0 Then strSQL = $"{strSQL} WHERE {Join(lstFilters.ToArray, " AND ")}"
#If DEBUGSQL Then
            Debug.Print(strSQL)
#End If
            '   New Connection
            Using conConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                '   Open the Connection
                conConnection.Open()
                '   New Command
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, conConnection)
                    cmdToExecute.CommandTimeout = 15
                    ' The parameters are added only after the SQL text is complete. Their names
                    ' must be exactly the placeholders written into the WHERE clause.
                    cmdToExecute.Parameters.AddRange(aspParams)
                    '   Fill the DataTable via a DataAdapter
                    Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        Using dtTable As clsDtSecurity = New clsDtSecurity
                            adpToFill.Fill(dtTable)
                            '   If there's a match, update the DataRow
                            If dtTable.Rows.Count > 0 Then
                                drReturn = DirectCast(dtTable.Rows(0), clsDrSecurity)
                            End If
                        End Using  '   dtTable
                    End Using  '   adpToFill
                End Using  '   cmdToExecute
                '   Close the Connection
                conConnection.Close()
            End Using  '   conConnection

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

#End Region  '   Get DataRow Method 18

#Region "Get DataRow Method 19"

    ''' <summary>
    ''' This will return a clsDrSecurity of the first row found, or Nothing if none.
    ''' </summary>
    ''' <param name="aspParams"></param>
    ''' <returns>clsDrSecurity or Nothing</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrSecurity

        Dim drReturn As clsDrSecurity = Nothing

        Dim lstFilters As List(Of String) = New List(Of String)

        ' String values are compared with LIKE, so the caller supplies any '%' or '_' wildcards.
        ' For example, "@FormName" = "frm%" gives "[FormName] LIKE @FormName". A string without
        ' wildcards matches like equality, apart from '%', '_' and '[' inside it, which still act
        ' as patterns. Non-string values use '='.
        Try

            '   Define the SQL string
            Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
             "FROM [Security]"

            '   Add the list of parameters
            For Each spParam As SqlParameter In aspParams
                '   Check for '@' at start of parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException($"Parameter name missing leading '@'. Parameter: {spParam.ParameterName}")
                ElseIf TypeOf spParam.Value Is String Then
                    '   Use 'LIKE' instead of '=' for string values
                    lstFilters.Add($"[{spParam.ParameterName.Trim("@"c)}] LIKE {spParam.ParameterName}")
                Else
                    ' A DBNull value is not a String, so it lands here as "= NULL" and matches
                    ' nothing.
                    lstFilters.Add($"[{spParam.ParameterName.Trim("@"c)}] = {spParam.ParameterName}")
                End If
            Next

            '   If we have values in the lstFilters, then add them to the strSQL as WHERE parameters
            If lstFilters.Count > 0 Then strSQL = $"{strSQL} WHERE {Join(lstFilters.ToArray, " AND ")}"
#If DEBUGSQL Then
            Debug.Print(strSQL)
#End If
            '   New Connection
            Using conConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                '   Open the Connection
                conConnection.Open()
                '   New Command
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, conConnection)
                    cmdToExecute.CommandTimeout = 15
                    cmdToExecute.Parameters.AddRange(aspParams)
                    '   Fill the DataTable via a DataAdapter
                    Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        Using dtTable As clsDtSecurity = New clsDtSecurity
                            adpToFill.Fill(dtTable)
                            '   If there's a match, update the DataRow
                            If dtTable.Rows.Count > 0 Then
                                ' Only the first match is returned. Without ORDER BY, which of
                                ' several matches that is can differ between runs.
                                drReturn = DirectCast(dtTable.Rows(0), clsDrSecurity)
                            End If
                        End Using  '   dtTable
                    End Using  '   adpToFill
                End Using  '   cmdToExecute
                '   Close the Connection
                conConnection.Close()
            End Using  '   conConnection

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures from this method carry the same "GetDataRow" prefix as the other overloads.
            Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

#End Region  '   Get DataRow Method 19

#Region "Get DataRow Method 20"

    ''' <summary>
    ''' This will return a clsDrSecurity of the first row found, or Nothing if none.
    ''' </summary>
    ''' <param name="intID"></param>
    ''' <returns>clsDrSecurity or Nothing</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrSecurity

        ' Looks up a single row by [ID]. Nothing is returned when no row has that ID.
        Dim drReturn As clsDrSecurity = Nothing

        Try

            '   Define the SQL string
            Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
             "FROM [Security] " & _
             "WHERE [ID] = @ID"
#If DEBUGSQL Then
            Debug.Print(strSQL)
#End If
            '   New Connection
            Using conConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                '   Open the Connection
                conConnection.Open()
                '   New Command
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, conConnection)
                    ' AddWithValue below infers Int from the Integer argument, so @ID is typed the
                    ' same as in the explicit Int parameters used elsewhere.
                    cmdToExecute.CommandTimeout = 15
                    '   Populate the parameters
                    cmdToExecute.Parameters.AddWithValue("@ID", intID)
                    '   Fill the DataTable via a DataAdapter
                    Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        Using dtTable As clsDtSecurity = New clsDtSecurity
                            adpToFill.Fill(dtTable)
                            '   If there's a match, update the DataRow
                            If dtTable.Rows.Count > 0 Then
                                drReturn = DirectCast(dtTable.Rows(0), clsDrSecurity)
                            End If
                        End Using  '   dtTable
                    End Using  '   adpToFill
                End Using  '   cmdToExecute
                '   Close the Connection
                conConnection.Close()
            End Using  '   conConnection

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

#End Region  '   Get DataRow Method 20

#End Region  '   Get DataRow Methods

#Region "Get DataTable Methods"

#Region "Get DataTable Method 17"

    ''' <summary>
    ''' This will return a clsDtSecurity object filled with the results of
    ''' the query.
    ''' </summary>
    ''' <returns>clsDtSecurity</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable() As clsDtSecurity

        ' Returns every row of [Security]. The caller owns the returned table and must dispose of
        ' it. An empty table gives zero rows, never Nothing.
        Dim dtReturn As clsDtSecurity

        Try

            '   Define the SQL string
            Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
             "FROM [Security]"
#If DEBUGSQL Then
            Debug.Print(strSQL)
#End If
            '   New Connection
            Using conConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                '   Open the Connection
                conConnection.Open()
                '   New Command
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, conConnection)
                    ' The table is created inside the Using blocks but is not itself in a Using,
                    ' so it outlives the adapter and the connection.
                    cmdToExecute.CommandTimeout = 15
                    '   New DataAdapter
                    Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        '   New DataTable
                        dtReturn = New clsDtSecurity
                        '   Execute the query
                        adpToFill.Fill(dtReturn)
                    End Using
                End Using
                '   Close the Connection
                conConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

        ' dtReturn is always assigned when the code gets this far, because any failure before Fill
        ' throws instead.
        Return dtReturn

    End Function

#End Region  '   Get DataTable Method 17

#Region "Get DataTable Method 18"

    ''' <summary>
    ''' This will return a clsDtSecurity object filled with the results of
    ''' the query.
    ''' </summary>
    ''' <param name="strOrderBy">Column to order results by.</param>
    ''' <returns>clsDtSecurity</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtSecurity

        ' strOrderBy is appended as SQL text after ORDER BY, not as a parameter. It must be valid
        ' ORDER BY text, such as "[FormName], [ControlIndex] DESC". An empty value leaves "ORDER
        ' BY" with nothing after it, and the server rejects the statement.
        Dim dtReturn As clsDtSecurity

        ' The caller owns and disposes of the returned table, the same as in the unsorted
        ' overload.
        Try

            '   Define the SQL string
            Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
             "FROM [Security] " & _
             "ORDER BY " & strOrderBy
#If DEBUGSQL Then
            Debug.Print(strSQL)
#End If
            '   New Connection
            Using conConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                '   Open the Connection
                conConnection.Open()
                '   New Command
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, conConnection)
                    cmdToExecute.CommandTimeout = 15
                    '   New DataAdapter
                    Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        '   New DataTable
                        dtReturn = New clsDtSecurity
                        '   Execute the query
                        adpToFill.Fill(dtReturn)
                    End Using
                End Using
                '   Close the Connection
                conConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

#End Region  '   Get DataTable Method 18

#Region "Get DataTable Method 19"

    ''' <summary>
    ''' This will return a clsDtSecurity object filled with the results of
    ''' the query.
    ''' </summary>
    ''' <param name="aspParams"></param>
    ''' <returns>clsDtSecurity</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtSecurity

        ' The same AND-joined equality filters as GetDataRow, but every matching row is returned.
        ' An empty aspParams returns the whole table.
        Dim dtReturn As clsDtSecurity

        Dim lstFilters As List(Of String) = New List(Of String)

        Try

            '   Define the SQL string
            Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
             "FROM [Security]"

            '   Add the list of parameters
            For Each spParam As SqlParameter In aspParams
                '   Check for '@' at start of parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException($"Parameter name missing leading '@'. Parameter: {spParam.ParameterName}")
                Else
                    ' For example, "@StoreID" gives "[StoreID] = @StoreID". A DBNull value matches
                    ' no rows.
                    lstFilters.Add($"[{spParam.ParameterName.Trim("@"c)}] = {spParam.ParameterName}")
                End If
            Next

            '   If we have values in the lstFilters, then add them to the strSQL as WHERE parameters
            If lstFilters.Count > 0 Then strSQL = $"{strSQL} WHERE {Join(lstFilters.ToArray, " AND ")}"
#If DEBUGSQL Then
            Debug.Print(strSQL)
#End If
            '   New Connection
            Using conConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                '   Open the Connection
                conConnection.Open()
                '   New Command
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, conConnection)
                    ' The command keeps the 15-second timeout, and the parameters are bound next
                    ' by the names written into the filters.
                    cmdToExecute.CommandTimeout = 15
                    '   Populate the parameters
                    cmdToExecute.Parameters.AddRange(aspParams)
                    '   New DataAdapter
                    Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        '   New DataTable
                        dtReturn = New clsDtSecurity
                        '   Execute the query
                        adpToFill.Fill(dtReturn)
                    End Using
                End Using
                '   Close the Connection
                conConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

#End Region  '   Get DataTable Method 19

#Region "Get DataTable Method 20"

    ''' <summary>
    ''' This will return a clsDtSecurity object filled with the results of
    ''' the query.
    ''' </summary>
    ''' <param name="strOrderBy">Column to order results by.</param>
    ''' <param name="aspParams"></param>
    ''' <returns>clsDtSecurity</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtSecurity

        ' Combines the equality filters with the sort text. For example, "[ControlIndex]" with
        ' "@StoreID" gives "WHERE [StoreID] = @StoreID ORDER BY [ControlIndex]".
        Dim dtReturn As clsDtSecurity

        Dim lstFilters As List(Of String) = New List(Of String)

        Try

            '   Define the SQL string
            Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
             "FROM [Security]"

            '   Add the list of parameters
            For Each spParam As SqlParameter In aspParams
                '   Check for '@' at start of parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException($"Parameter name missing leading '@'. Parameter: {spParam.ParameterName}")
                Else
                    lstFilters.Add($"[{spParam.ParameterName.Trim("@"c)}] = {spParam.ParameterName}")
                End If
            Next

            '   If we have values in the lstFilters, then add them to the strSQL as WHERE parameters
            If lstFilters.Count > 0 Then strSQL = $"{strSQL} WHERE {Join(lstFilters.ToArray, " AND ")}"
            ' ORDER BY has to follow WHERE, so this line must stay after the filter line above.
            ' strOrderBy is inserted verbatim and must be valid ORDER BY text.
            strSQL = $"{strSQL} ORDER BY {strOrderBy}"
#If DEBUGSQL Then
            Debug.Print(strSQL)
#End If
            '   New Connection
            Using conConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                '   Open the Connection
                conConnection.Open()
                '   New Command
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, conConnection)
                    cmdToExecute.CommandTimeout = 15
                    '   Populate the parameters
                    cmdToExecute.Parameters.AddRange(aspParams)
                    '   New DataAdapter
                    Using adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        '   New DataTable
                        dtReturn = New clsDtSecurity
                        '   Execute the query
                        adpToFill.Fill(dtReturn)
                    End Using
                End Using
                '   Close the Connection
                conConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

        ' The caller owns and disposes of the returned table.
        Return dtReturn

    End Function

#End Region  '   Get DataTable Method 20

#End Region  '   Get DataTable Methods

End Class  'clsDbSecurity
