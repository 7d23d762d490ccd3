' Reads and writes rows of the RecordDeletedLog table through parameterized SqlClient commands,
' and rethrows every failure except a thread abort as an ApplicationException that keeps the
' original as InnerException. Insert and Update each come in three forms: one opens and closes its
' own connection from modDeclarations.Settings.RmsConnectionString, one runs on a caller's open
' connection, and one also enlists in the caller's transaction. A connection the caller owns is
' never closed here. The ParamArray forms build their column lists from SqlParameter names, so a
' name such as @StoreID must match a column. Reads fill a clsDtRecordDeletedLog and return either
' its first row or the whole table, and every command uses a 15-second timeout.
Partial Friend NotInheritable Class clsDbRecordDeletedLog

    ' Methods:      
    ' Insert, Update, Save, Delete
    ' GetDataRow, GetDataRowLike, GetDataTable, GetDataTableLike, GetAllDataTable, GetAllDataTableLike
    ' GetDataView, GetDataViewLike, GetAllDataView, GetAllDataViewLike
    ' GetRowCount, GetRowCountLike


    Friend Shared Sub Insert(ByVal strTableName As String, ByVal strIDFieldName As String, ByVal intRecordID As Integer, ByVal dtWhenDeleted As Date, ByVal intStoreID As Integer, ByVal intID As Integer)

        ' Any failure inside, including a failed open or a constraint violation on the insert, is
        ' caught below and rethrown wrapped, so the caller sees ApplicationException with the
        ' SqlException available as InnerException.
        Try

            ' Compile the query string
            Dim strSQLInsert As String = "INSERT INTO [RecordDeletedLog] ([TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [ID]) VALUES (@TableName, @IDFieldName, @RecordID, @WhenDeleted, @StoreID, @ID)"

            ' Execute query
            Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' The connection is opened here and lives only for this one insert, so this
                ' overload cannot take part in a caller's transaction; the transaction overload is
                ' needed for that.
                scConn.Open()

                Using scComm As New SqlClient.SqlCommand(strSQLInsert, scConn)
                    ' 15 seconds replaces the SqlClient default of 30, so a slow or blocked
                    ' statement times out sooner and surfaces as a wrapped exception.
                    scComm.CommandTimeout = 15

                    ' No size is given for the NVarChar parameters, so SqlClient derives it from
                    ' the string's length. A Nothing string leaves the parameter without a value
                    ' and the command fails with a missing-parameter error; DBNull.Value would be
                    ' needed to store NULL.
                    scComm.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName

                    scComm.Parameters.Add("@IDFieldName", SqlDbType.NVarChar).Value = strIDFieldName

                    scComm.Parameters.Add("@RecordID", SqlDbType.Int).Value = intRecordID

                    ' Dates below the range of the SQL datetime type, such as the default Date
                    ' value, cannot be sent and make the command fail, which reaches the caller
                    ' wrapped in ApplicationException.
                    scComm.Parameters.Add("@WhenDeleted", SqlDbType.DateTime).Value = dtWhenDeleted

                    scComm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                    ' The ID is written exactly as the caller supplies it, so two inserts with the
                    ' same intID try to write the same ID value.
                    scComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                    ' The affected-row count is discarded; success means only that no exception
                    ' was raised.
                    scComm.ExecuteNonQuery()

                End Using
                ' Closing here returns the connection to the pool at once; the End Using also
                ' closes it, including on the error path where this line is skipped.
                scConn.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            ' A thread abort is passed through unchanged rather than wrapped, so code that watches
            ' for ThreadAbortException still sees its own type.
            Throw

        Catch Ex As Exception
            ' The method and table names in the message show which call failed, and the original
            ' exception is kept as InnerException for its stack and SQL error number.
            Throw New ApplicationException("clsDbRecordDeletedLog.Insert: Error inserting record to table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

    End Sub

    ' Allow an outside SqlConnection to be used (will not be closed after query execution)
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal strTableName As String, ByVal strIDFieldName As String, ByVal intRecordID As Integer, ByVal dtWhenDeleted As Date, ByVal intStoreID As Integer, ByVal intID As Integer)

        ' Same insert as the overload above, but on a connection the caller owns. The connection
        ' must already be open, or ExecuteNonQuery throws InvalidOperationException, which is
        ' wrapped like any other failure.
        Try

            ' Compile the query string
            Dim strSQLInsert As String = "INSERT INTO [RecordDeletedLog] ([TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [ID]) VALUES (@TableName, @IDFieldName, @RecordID, @WhenDeleted, @StoreID, @ID)"

            ' Execute query
            Using scComm As New SqlClient.SqlCommand(strSQLInsert, scConnection)
                scComm.CommandTimeout = 15

                scComm.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName

                scComm.Parameters.Add("@IDFieldName", SqlDbType.NVarChar).Value = strIDFieldName

                scComm.Parameters.Add("@RecordID", SqlDbType.Int).Value = intRecordID

                scComm.Parameters.Add("@WhenDeleted", SqlDbType.DateTime).Value = dtWhenDeleted

                scComm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                scComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                ' If the caller's connection has a pending local transaction, SqlClient refuses a
                ' command that is not enlisted in it; the transaction overload below must be used
                ' in that case.
                scComm.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.Insert: Error inserting record to table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

    End Sub

    ' Allow an outside SqlConnection & SqlTransaction to be used (will not be closed after query execution)
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal strTableName As String, ByVal strIDFieldName As String, ByVal intRecordID As Integer, ByVal dtWhenDeleted As Date, ByVal intStoreID As Integer, ByVal intID As Integer)

        ' The command is bound to stTransaction, so the inserted row is committed or rolled back
        ' with the caller's transaction, and stTransaction must have been started on scConnection.
        ' A failure here rolls nothing back; that is left to the caller.
        Try

            ' Compile the query string
            Dim strSQLInsert As String = "INSERT INTO [RecordDeletedLog] ([TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [ID]) VALUES (@TableName, @IDFieldName, @RecordID, @WhenDeleted, @StoreID, @ID)"

            ' Execute query
            Using scComm As New SqlClient.SqlCommand(strSQLInsert, scConnection, stTransaction)
                scComm.CommandTimeout = 15

                scComm.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName

                scComm.Parameters.Add("@IDFieldName", SqlDbType.NVarChar).Value = strIDFieldName

                scComm.Parameters.Add("@RecordID", SqlDbType.Int).Value = intRecordID

                scComm.Parameters.Add("@WhenDeleted", SqlDbType.DateTime).Value = dtWhenDeleted

                scComm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                scComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                scComm.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.Insert: Error inserting record to table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

    End Sub


    ' Update
    Friend Shared Sub Update(ByVal strTableName As String, ByVal strIDFieldName As String, ByVal intRecordID As Integer, ByVal dtWhenDeleted As Date, ByVal intStoreID As Integer, ByVal intID As Integer)

        ' Rewrites every column of the row whose ID equals intID, on a private connection. [ID] is
        ' in the SET list as well as the WHERE clause and is assigned the value it was matched on,
        ' so the ID never changes. If no row has that ID nothing is written and no error is
        ' raised, because the affected-row count is ignored.
        Try

            ' Compile the query string
            Dim strSQLUpdate As String = "UPDATE [RecordDeletedLog] SET [TableName] = @TableName, [IDFieldName] = @IDFieldName, [RecordID] = @RecordID, [WhenDeleted] = @WhenDeleted, [StoreID] = @StoreID, [ID] = @ID WHERE [ID] = @ID"

            ' Execute query
            Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConn.Open()

                Using scComm As New SqlClient.SqlCommand(strSQLUpdate, scConn)
                    scComm.CommandTimeout = 15

                    scComm.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName

                    scComm.Parameters.Add("@IDFieldName", SqlDbType.NVarChar).Value = strIDFieldName

                    scComm.Parameters.Add("@RecordID", SqlDbType.Int).Value = intRecordID

                    scComm.Parameters.Add("@WhenDeleted", SqlDbType.DateTime).Value = dtWhenDeleted

                    scComm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                    scComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                    scComm.ExecuteNonQuery()

                End Using
                scConn.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.Update: Error updating record in table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

    End Sub

    ' Update
    Friend Shared Sub Update(ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' Collects one "[Column] = @Column" fragment per parameter, in the order the caller passed
        ' them.
        Dim aQuerySet As New List(Of String)
        Try
            For Each pParameter As SqlClient.SqlParameter In aspParams
                ' The leading @ is required because the same name serves as the SQL parameter
                ' marker and, once stripped, as the column name. This exception is thrown inside
                ' the Try, so it reaches the caller rewrapped with the Update prefix.
                If Not pParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParameter.ParameterName)
                End If
                ' Example: @StoreID with value 5 and @ID with value 12 give "[StoreID] = @StoreID,
                ' [ID] = @ID", and the query becomes UPDATE [RecordDeletedLog] SET [StoreID] =
                ' @StoreID, [ID] = @ID WHERE [ID] = @ID, which sets StoreID to 5 on row 12 only.
                aQuerySet.Add("[" & pParameter.ParameterName.TrimStart("@"c) & "] = " & pParameter.ParameterName)
            Next

            ' Compile the query string
            Dim strSQLUpdate As String = "UPDATE [RecordDeletedLog] SET " & String.Join(", ", aQuerySet.ToArray) & If(aQuerySet.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' Execute query
            Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' The WHERE clause was appended only if some fragment exactly equals "[ID] = @ID",
                ' a case-sensitive match. A parameter named @id builds "[id] = @id" and does not
                ' count. With no such parameter, for example only @StoreID, the statement has no
                ' WHERE and sets StoreID on all rows. With no parameters at all the SET list is
                ' empty, the SQL is invalid and the call fails wrapped.
                scConn.Open()

                Using scComm As New SqlClient.SqlCommand(strSQLUpdate, scConn)
                    scComm.CommandTimeout = 15
                    ' The caller's parameter objects are attached directly and now belong to this
                    ' command's collection. Passing the same instances to another call without
                    ' removing them first makes SqlClient reject them as already contained in
                    ' another collection.
                    scComm.Parameters.AddRange(aspParams)
                    scComm.ExecuteNonQuery()

                End Using
                scConn.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.Update: Error updating record in table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

    End Sub

    ' Allow an outside SqlConnection to be used (will not be closed after query execution)
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal strTableName As String, ByVal strIDFieldName As String, ByVal intRecordID As Integer, ByVal dtWhenDeleted As Date, ByVal intStoreID As Integer, ByVal intID As Integer)

        ' Same full-row update as the first overload, but on the caller's open connection, which
        ' is left open. It cannot run while that connection has a pending transaction; the
        ' transaction overload is needed then.
        Try

            ' Compile the query string
            Dim strSQLUpdate As String = "UPDATE [RecordDeletedLog] SET [TableName] = @TableName, [IDFieldName] = @IDFieldName, [RecordID] = @RecordID, [WhenDeleted] = @WhenDeleted, [StoreID] = @StoreID, [ID] = @ID WHERE [ID] = @ID"

            ' Execute query
            Using scComm As New SqlClient.SqlCommand(strSQLUpdate, scConnection)
                scComm.CommandTimeout = 15

                scComm.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName

                scComm.Parameters.Add("@IDFieldName", SqlDbType.NVarChar).Value = strIDFieldName

                scComm.Parameters.Add("@RecordID", SqlDbType.Int).Value = intRecordID

                scComm.Parameters.Add("@WhenDeleted", SqlDbType.DateTime).Value = dtWhenDeleted

                scComm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                scComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                scComm.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.Update: Error updating record in table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

    End Sub

    ' Allow an outside SqlConnection to be used (will not be closed after query execution)
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' Builds its SET list and optional WHERE [ID] = @ID exactly as the private-connection
        ' ParamArray overload does, then runs on the caller's open connection.
        Dim aQuerySet As New List(Of String)
        Try
            For Each pParameter As SqlClient.SqlParameter In aspParams
                If Not pParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParameter.ParameterName)
                End If
                aQuerySet.Add("[" & pParameter.ParameterName.TrimStart("@"c) & "] = " & pParameter.ParameterName)
            Next

            ' Compile the query string
            Dim strSQLUpdate As String = "UPDATE [RecordDeletedLog] SET " & String.Join(", ", aQuerySet.ToArray) & If(aQuerySet.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' Execute query
            Using scComm As New SqlClient.SqlCommand(strSQLUpdate, scConnection)
                scComm.CommandTimeout = 15
                ' The same ownership rule applies as in the private-connection overload: the
                ' parameter objects stay in this command's collection after the call.
                scComm.Parameters.AddRange(aspParams)
                scComm.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.Update: Error updating record in table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

    End Sub

    ' Allow an outside SqlConnection & SqlTransaction to be used (will not be closed after query execution)
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal strTableName As String, ByVal strIDFieldName As String, ByVal intRecordID As Integer, ByVal dtWhenDeleted As Date, ByVal intStoreID As Integer, ByVal intID As Integer)

        ' Full-row update enlisted in the caller's transaction, so it becomes permanent only when
        ' the caller commits. stTransaction must have been started on scConnection.
        Try

            ' Compile the query string
            Dim strSQLUpdate As String = "UPDATE [RecordDeletedLog] SET [TableName] = @TableName, [IDFieldName] = @IDFieldName, [RecordID] = @RecordID, [WhenDeleted] = @WhenDeleted, [StoreID] = @StoreID, [ID] = @ID WHERE [ID] = @ID"

            ' Execute query
            Using scComm As New SqlClient.SqlCommand(strSQLUpdate, scConnection, stTransaction)
                scComm.CommandTimeout = 15

                scComm.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName

                scComm.Parameters.Add("@IDFieldName", SqlDbType.NVarChar).Value = strIDFieldName

                scComm.Parameters.Add("@RecordID", SqlDbType.Int).Value = intRecordID

                scComm.Parameters.Add("@WhenDeleted", SqlDbType.DateTime).Value = dtWhenDeleted

                scComm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                scComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                scComm.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.Update: Error updating record in table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

    End Sub

    ' Allow an outside SqlConnection & SqlTransaction to be used (will not be closed after query execution)
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' Builds the SET list as the other ParamArray overloads do and runs it inside the caller's
        ' transaction. An update without @ID changes every row, but the caller can still roll it
        ' back.
        Dim aQuerySet As New List(Of String)
        Try
            For Each pParameter As SqlClient.SqlParameter In aspParams
                If Not pParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParameter.ParameterName)
                End If
                aQuerySet.Add("[" & pParameter.ParameterName.TrimStart("@"c) & "] = " & pParameter.ParameterName)
            Next

            ' Compile the query string
            Dim strSQLUpdate As String = "UPDATE [RecordDeletedLog] SET " & String.Join(", ", aQuerySet.ToArray) & If(aQuerySet.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' Execute query
            Using scComm As New SqlClient.SqlCommand(strSQLUpdate, scConnection, stTransaction)
                scComm.CommandTimeout = 15
                scComm.Parameters.AddRange(aspParams)
                scComm.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.Update: Error updating record in table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

    End Sub


    ' GetDataRow
    Friend Shared Function GetDataRow() As clsDrRecordDeletedLog
        ' Stays Nothing when the table is empty, and that is what the caller gets back.
        Dim drRow As clsDrRecordDeletedLog = Nothing

        Try

            ' Compile the query string
            Dim strSQLSelect As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

            ' Execute query
            Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConn.Open()

                ' There is no WHERE or ORDER BY, so the result is whichever row the server lists
                ' first, and that row is not guaranteed to be the same between calls.
                Using scComm As New SqlClient.SqlCommand(strSQLSelect, scConn)
                    scComm.CommandTimeout = 15
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scComm)
                        Using tblData As New clsDtRecordDeletedLog()
                            ' Fill loads every row of the table into memory only to keep the
                            ' first, so the cost grows with the size of the log.
                            sdaAdapter.Fill(tblData)

                            If tblData.Rows.Count > 0 Then
                                ' DirectCast expects the table's rows to be clsDrRecordDeletedLog
                                ' instances and otherwise throws InvalidCastException, which is
                                ' wrapped below. The returned row keeps its Table reference after
                                ' the Using block disposes the table.
                                drRow = DirectCast(tblData.Rows(0), clsDrRecordDeletedLog)
                            End If

                        End Using

                    End Using

                End Using
                scConn.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.GetDataRow: Error retrieving data from table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

        ' Reached only when no exception was thrown; Nothing means no row existed.
        Return drRow

    End Function

    ' GetDataRow
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRecordDeletedLog
        Dim drRow As clsDrRecordDeletedLog = Nothing

        Try

            ' Compile the query string
            Dim aWhere As New List(Of String)
            Dim strSQLSelect As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"
            ' Each parameter becomes an equality test on the column of the same name, and the
            ' tests are joined with AND. With no parameters there is no WHERE, and the call
            ' behaves like the parameterless GetDataRow.
            For Each pParameter As SqlClient.SqlParameter In aspParams
                If Not pParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParameter.ParameterName)
                End If
                ' Trim removes @ from both ends of the name. Example: @StoreID = 3 and @RecordID =
                ' 40 give WHERE [StoreID] = @StoreID AND [RecordID] = @RecordID, and the first
                ' matching row is returned.
                aWhere.Add("[" & pParameter.ParameterName.Trim("@"c) & "] = " & pParameter.ParameterName)
            Next
            If aWhere.Count > 0 Then
                strSQLSelect &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Execute query
            Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConn.Open()

                Using scComm As New SqlClient.SqlCommand(strSQLSelect, scConn)
                    scComm.CommandTimeout = 15
                    ' The caller's parameter objects join this command's collection, so the same
                    ' instances cannot be reused in another command without removing them first.
                    scComm.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scComm)
                        Using tblData As New clsDtRecordDeletedLog()
                            sdaAdapter.Fill(tblData)

                            ' When several rows match, only the first in the server's order is
                            ' kept and the rest are discarded.
                            If tblData.Rows.Count > 0 Then
                                drRow = DirectCast(tblData.Rows(0), clsDrRecordDeletedLog)
                            End If

                        End Using

                    End Using

                End Using
                scConn.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.GetDataRow: Error retrieving data from table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

        Return drRow

    End Function

    ' GetDataRowLike
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRecordDeletedLog
        ' Stays Nothing when nothing matches the conditions.
        Dim drRow As clsDrRecordDeletedLog = Nothing

        Try

            ' Compile the query string
            Dim aWhere As New List(Of String)
            Dim strSQLSelect As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"
            For Each pParameter As SqlClient.SqlParameter In aspParams
                If Not pParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParameter.ParameterName)
                End If
                ' Only String values are compared with LIKE; numbers, dates and DBNull still use
                ' =. No wildcards are added here, so any % or _ must already be in the caller's
                ' value.
                If TypeOf pParameter.Value Is String Then
                    ' Example: @TableName = "Item%" with @StoreID = 2 builds WHERE [TableName]
                    ' LIKE @TableName AND [StoreID] = @StoreID, which matches names starting with
                    ' Item in store 2. A string without % still acts as a pattern for _ and [ ].
                    aWhere.Add("[" & pParameter.ParameterName.Trim("@"c) & "] LIKE " & pParameter.ParameterName)
                Else
                    aWhere.Add("[" & pParameter.ParameterName.Trim("@"c) & "] = " & pParameter.ParameterName)
                End If
            Next
            If aWhere.Count > 0 Then
                strSQLSelect &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Execute query
            Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConn.Open()

                Using scComm As New SqlClient.SqlCommand(strSQLSelect, scConn)
                    scComm.CommandTimeout = 15
                    ' As with the other ParamArray methods, the caller's parameter objects belong
                    ' to this command's collection after the call.
                    scComm.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scComm)
                        Using tblData As New clsDtRecordDeletedLog()
                            sdaAdapter.Fill(tblData)

                            If tblData.Rows.Count > 0 Then
                                drRow = DirectCast(tblData.Rows(0), clsDrRecordDeletedLog)
                            End If

                        End Using

                    End Using

                End Using
                scConn.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.GetDataRow: Error retrieving data from table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

        Return drRow

    End Function

    ' GetDataTable
    Friend Shared Function GetDataTable() As clsDtRecordDeletedLog
        ' Stays unassigned until the Fill. Every path that skips the assignment throws, so the
        ' Return below only ever sees a filled table.
        Dim tblData As clsDtRecordDeletedLog

        Try

            ' Compile the query string
            Dim strSQLSelect As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

            ' Execute query
            Using scConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConn.Open()

                Using scComm As New SqlClient.SqlCommand(strSQLSelect, scConn)
                    scComm.CommandTimeout = 15
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scComm)
                        ' This table is not in a Using block, unlike the row lookups, because it
                        ' is the return value; the caller owns it and is responsible for disposing
                        ' it.
                        tblData = New clsDtRecordDeletedLog()
                        ' A table with no rows comes back as an empty table, not Nothing.
                        sdaAdapter.Fill(tblData)
                    End Using

                End Using
                scConn.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRecordDeletedLog.GetDataTable: Error retrieving data from table ""RecordDeletedLog"": " & Ex.Message, Ex)

        End Try

        ' The table holds every row of the log with all seven selected columns, including
        ' DBTimeStamp, which Insert and Update never write.
        Return tblData

    End Function


End Class
