Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Diagnostics.Debug
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbRRTouch_LastSynchronized


#Region "Custom Code"

' Put your custom code here. Any code in the "Gen" region will get overwritten.

#End Region

#Region "Gen CRUD"

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Inserts a record into the RRTouch_LastSynchronized table.
    '/ </summary>
    '/ <param name="dtLastUpdated"></param>
    '/-------------------------------------------------------------------
    Friend Overloads Shared Sub Insert(ByVal intID As global.System.Int32, ByVal strTableName As global.System.String, ByVal dtLastUpdated As global.System.DateTime)

        ' The ThreadAbortException clause must stay ahead of the general Exception clause.
        ' Otherwise an abort would be wrapped in ApplicationException instead of being rethrown
        ' unchanged.
        Try


            ' DBTimeStamp is selected by the Get methods but never set by Insert or Update.
            Const strSql As String = "INSERT INTO [RRTouch_LastSynchronized] ([ID], [TableName], [LastUpdated]) VALUES (@ID, @TableName, @LastUpdated)"

            ' This overload opens and disposes its own connection, so each call is a separate unit
            ' of work outside any caller transaction.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)

                    ' The timeout is 15 seconds, half the SqlCommand default of 30. A slower
                    ' statement raises a timeout SqlException, which is wrapped below.
                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' No size is given, so SqlClient sizes the parameter from the value. A Nothing
                    ' table name leaves Value null rather than DBNull, and the server then reports
                    ' the parameter as not supplied.
                    scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
                    ' SqlDbType.DateTime rejects values before the SQL datetime minimum year, such
                    ' as DateTime.MinValue. It also rounds to roughly 3 ms, so a value read back
                    ' may differ slightly from the one written.
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            ' Every other failure, including connection, timeout and constraint errors, is
            ' rethrown as ApplicationException with the original as InnerException. Callers that
            ' need the SqlException number must look there.
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.Insert: Error inserting record to table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

    End Sub

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Inserts a record into the RRTouch_LastSynchronized table.
    '/ </summary>
    '/ <param name="dtLastUpdated"></param>
    '/-------------------------------------------------------------------
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As global.System.Int32, ByVal strTableName As global.System.String, ByVal dtLastUpdated As global.System.DateTime)

        ' Errors are wrapped exactly as in the self-connecting overload, and the shared connection
        ' stays open after a failure.
        Try


            Const strSql As String = "INSERT INTO [RRTouch_LastSynchronized] ([ID], [TableName], [LastUpdated]) VALUES (@ID, @TableName, @LastUpdated)"

            ' The caller owns scConnection: it must already be open, and it is neither closed nor
            ' disposed here.
            Using scCommand As New SqlCommand(strSql, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.Insert: Error inserting record to table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

    End Sub

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Inserts a record into the RRTouch_LastSynchronized table.
    '/ </summary>
    '/ <param name="dtLastUpdated"></param>
    '/-------------------------------------------------------------------
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As global.System.Int32, ByVal strTableName As global.System.String, ByVal dtLastUpdated As global.System.DateTime)

        ' On failure the transaction is left as it was, and the caller decides whether to roll it
        ' back.
        Try


            Const strSql As String = "INSERT INTO [RRTouch_LastSynchronized] ([ID], [TableName], [LastUpdated]) VALUES (@ID, @TableName, @LastUpdated)"

            ' The command is enlisted in stTransaction because SqlClient refuses to run a command
            ' on a connection that has a pending local transaction unless the command carries it.
            ' The insert commits or rolls back with that transaction, which the caller owns.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.Insert: Error inserting record to table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

    End Sub

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Updates a record in the RRTouch_LastSynchronized table.
    '/ </summary>
    '/ <param name="dtLastUpdated"></param>
    '/-------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal intID As global.System.Int32, ByVal strTableName As global.System.String, ByVal dtLastUpdated As global.System.DateTime)

        Try


            ' The same column list and parameter types as Insert are used, so any change to one
            ' overload's SQL or types must be repeated in all six Update and Insert bodies.
            Const strSql As String = "UPDATE [RRTouch_LastSynchronized] SET [ID] = @ID, [TableName] = @TableName, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)

                    scCommand.CommandTimeout = 15

                    ' The parameter names must match the placeholders in strSql exactly, including
                    ' the "@" prefix.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.Update: Error updating record in table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

    End Sub

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Updates records in the RRTouch_LastSynchronized table.
    '/ </summary>
    '/-------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal ParamArray aspParams() As SqlParameter)

        ' Each entry is one "[Column] = @Column" fragment, joined with commas to form the SET
        ' list.
        Dim alParams As New List(Of String)

        Try


            For Each spParameter As SqlParameter In aspParams
                ' Every parameter name must start with "@" because the column name is derived by
                ' stripping that prefix. For example "@LastUpdated" becomes "[LastUpdated] =
                ' @LastUpdated", so the name must match a column exactly.
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New global.System.ApplicationException("Parameter name missing leading '@'. Parameter: " + spParameter.ParameterName)
                End If

                ' TrimStart removes only leading "@" characters. For example "@TableName" yields
                ' "[TableName] = @TableName".
                alParams.Add("[" + spParameter.ParameterName.TrimStart("@"c) + "] = " + spParameter.ParameterName)
            Next spParameter

            ' With an empty parameter list the statement ends at "SET" and the server rejects it.
            ' The caller then sees an ApplicationException rather than a silent no-op.
            Dim strSql As String = "UPDATE [RRTouch_LastSynchronized] SET " + String.Join(", ", alParams.ToArray()) + If(alParams.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)

                    scCommand.CommandTimeout = 15

                    ' AddRange adds these same SqlParameter objects to the command. A parameter
                    ' already in another command's collection makes SqlClient throw, so callers
                    ' must pass fresh parameters on each call.
                    scCommand.Parameters.AddRange(aspParams)

                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.Update: Error updating record in table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

    End Sub


    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Updates a record in the RRTouch_LastSynchronized table.
    '/ </summary>
    '/ <param name="dtLastUpdated"></param>
    '/-------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As global.System.Int32, ByVal strTableName As global.System.String, ByVal dtLastUpdated As global.System.DateTime)

        Try


            Const strSql As String = "UPDATE [RRTouch_LastSynchronized] SET [ID] = @ID, [TableName] = @TableName, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

            ' The caller keeps ownership of scConnection, so it is not closed here and stays
            ' usable after an error.
            Using scCommand As New SqlCommand(strSql, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.Update: Error updating record in table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

    End Sub

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Updates records in the RRTouch_LastSynchronized table.
    '/ </summary>
    '/-------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' The SET list is built the same way as in the self-connecting overload, but on the
        ' caller's open connection.
        Dim alParams As New List(Of String)

        Try


            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New global.System.ApplicationException("Parameter name missing leading '@'. Parameter: " + spParameter.ParameterName)
                End If

                alParams.Add("[" + spParameter.ParameterName.TrimStart("@"c) + "] = " + spParameter.ParameterName)
            Next spParameter

            Dim strSql As String = "UPDATE [RRTouch_LastSynchronized] SET " + String.Join(", ", alParams.ToArray()) + If(alParams.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' The caller's connection must be open and have no pending transaction. For a
            ' transaction, use the overload that takes stTransaction.
            Using scCommand As New SqlCommand(strSql, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.Update: Error updating record in table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

    End Sub

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Updates a record in the RRTouch_LastSynchronized table.
    '/ </summary>
    '/ <param name="dtLastUpdated"></param>
    '/-------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As global.System.Int32, ByVal strTableName As global.System.String, ByVal dtLastUpdated As global.System.DateTime)

        Try


            Const strSql As String = "UPDATE [RRTouch_LastSynchronized] SET [ID] = @ID, [TableName] = @TableName, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

            ' The update commits or rolls back with stTransaction; this method never commits.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.Update: Error updating record in table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

    End Sub

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Updates records in the RRTouch_LastSynchronized table.
    '/ </summary>
    '/-------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' The SET list is built as in the other ParamArray overloads, and the command joins the
        ' caller's transaction.
        Dim alParams As New List(Of String)

        Try


            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New global.System.ApplicationException("Parameter name missing leading '@'. Parameter: " + spParameter.ParameterName)
                End If

                alParams.Add("[" + spParameter.ParameterName.TrimStart("@"c) + "] = " + spParameter.ParameterName)
            Next spParameter

            Dim strSql As String = "UPDATE [RRTouch_LastSynchronized] SET " + String.Join(", ", alParams.ToArray()) + If(alParams.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' This is the same enlistment rule as the transactional Insert: without stTransaction,
            ' SqlClient throws on a connection inside a local transaction.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.Update: Error updating record in table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

    End Sub

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Gets a single populated data row from the RRTouch_LastSynchronized table.
    '/ </summary>
    '/-------------------------------------------------------------------
    Friend Shared Function GetDataRow() As clsDrRRTouch_LastSynchronized

        Dim drReturn As clsDrRRTouch_LastSynchronized = Nothing

        Try


            ' There is no WHERE or ORDER BY, so which row comes first depends on the server's scan
            ' order.
            Const strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)

                    scCommand.CommandTimeout = 15

                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtDataTable As New clsDtRRTouch_LastSynchronized
                            sdaDataAdapter.Fill(dtDataTable)

                            ' An empty table leaves drReturn as Nothing, so callers must test for
                            ' Nothing before using the row. Only the first row is kept when
                            ' several come back.
                            If dtDataTable.Rows.Count > 0 Then
                                ' The DirectCast relies on clsDtRRTouch_LastSynchronized creating
                                ' rows of type clsDrRRTouch_LastSynchronized; any other row type
                                ' throws InvalidCastException. When no row matches, Nothing is
                                ' returned instead.
                                drReturn = DirectCast(dtDataTable.Rows(0), clsDrRRTouch_LastSynchronized)
                            End If
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.GetDataRow: Error retrieving data from table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

        Return drReturn

    End Function

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Gets a single populated data row from the RRTouch_LastSynchronized table.
    '/ </summary>
    '/-------------------------------------------------------------------
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrRRTouch_LastSynchronized

        Dim drReturn As clsDrRRTouch_LastSynchronized = Nothing
        Dim alParams As New List(Of String)

        Try


            Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"

            ' Parameters are combined with AND, so a row must match every supplied column.
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New global.System.ApplicationException("Parameter name missing leading '@'. Parameter: " + spParameter.ParameterName)
                End If

                ' Trim removes "@" from both ends of the name, unlike the TrimStart used by
                ' Update. "@ID" still becomes "[ID] = @ID".
                alParams.Add("[" + spParameter.ParameterName.Trim("@"c) + "] = " + spParameter.ParameterName)
            Next spParameter

            ' With no parameters no WHERE clause is added, so the first row of the whole table is
            ' returned.
            If alParams.Count > 0 Then
                strSql += " WHERE " + Join(alParams.ToArray(), " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)

                    scCommand.CommandTimeout = 15

                    ' These parameter objects now belong to this command's collection and cannot
                    ' be reused in another command.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtDataTable As New clsDtRRTouch_LastSynchronized
                            sdaDataAdapter.Fill(dtDataTable)

                            If dtDataTable.Rows.Count > 0 Then
                                drReturn = DirectCast(dtDataTable.Rows(0), clsDrRRTouch_LastSynchronized)
                            End If
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.GetDataRow: Error retrieving data from table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

        Return drReturn

    End Function

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Gets a single populated data row from the RRTouch_LastSynchronized table.
    '/ </summary>
    '/-------------------------------------------------------------------
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrRRTouch_LastSynchronized

        Dim drReturn As clsDrRRTouch_LastSynchronized = Nothing
        Dim alParams As New List(Of String)

        Try


            ' The WHERE clause is assembled below from the parameters, and the base query stays
            ' the same as in GetDataRow.
            Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"

            ' The "@" rule and the name-to-column mapping are the same as in GetDataRow.
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New global.System.ApplicationException("Parameter name missing leading '@'. Parameter: " + spParameter.ParameterName)
                End If

                ' Only String values are compared with LIKE, so % and _ inside the value act as
                ' wildcards. For example "Item%" matches every table name starting with Item.
                ' Values of any other type, including DBNull, get an equality test instead.
                If TypeOf spParameter.Value Is String Then
                    alParams.Add("[" + spParameter.ParameterName.Trim("@"c) + "] LIKE " + spParameter.ParameterName)
                Else
                    alParams.Add("[" + spParameter.ParameterName.Trim("@"c) + "] = " + spParameter.ParameterName)
                End If
            Next spParameter

            If alParams.Count > 0 Then
                strSql += " WHERE " + Join(alParams.ToArray(), " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)

                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtDataTable As New clsDtRRTouch_LastSynchronized
                            sdaDataAdapter.Fill(dtDataTable)

                            ' Only the first match is returned. Several LIKE matches are possible,
                            ' and without ORDER BY the choice among them is not fixed.
                            If dtDataTable.Rows.Count > 0 Then
                                drReturn = DirectCast(dtDataTable.Rows(0), clsDrRRTouch_LastSynchronized)
                            End If
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.GetDataRow: Error retrieving data from table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

        Return drReturn

    End Function

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Gets a populated data table of all records from the 
    '/     RRTouch_LastSynchronized table.
    '/ </summary>
    '/-------------------------------------------------------------------
    Friend Shared Function GetDataTable() As clsDtRRTouch_LastSynchronized

        Dim dtReturn As clsDtRRTouch_LastSynchronized

        Try


            Const strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized]"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)

                    scCommand.CommandTimeout = 15

                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        ' The table is created inside the Try, so on any failure nothing is
                        ' returned and the exception propagates. On success the caller owns the
                        ' returned table and should dispose it.
                        dtReturn = New clsDtRRTouch_LastSynchronized
                        ' Fill adds one row per record, and an empty source table yields an empty
                        ' table rather than Nothing.
                        sdaDataAdapter.Fill(dtReturn)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.GetDataTable: Error retrieving data from table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    '/-------------------------------------------------------------------
    '/ <summary>
    '/     Gets a populated data table of all records from the 
    '/     RRTouch_LastSynchronized table.
    '/ </summary>
    '/-------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtRRTouch_LastSynchronized

        Dim dtReturn As clsDtRRTouch_LastSynchronized

        Try


            ' Only column names with an optional ASC/DESC, separated by commas, are accepted.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                ' A null sort expression also lands here, giving the message "Invalid sort
                ' expression: " with nothing after it. The general Catch below wraps this
                ' exception again.
                Throw New global.System.ApplicationException("Invalid sort expression: " + strOrderBy)
            End If

            ' The sort expression is appended after validation, so case and bracket style reach
            ' the server as supplied.
            Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LastSynchronized] ORDER BY " + strOrderBy

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)

                    scCommand.CommandTimeout = 15

                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        ' As in GetDataTable, the caller owns the returned table.
                        dtReturn = New clsDtRRTouch_LastSynchronized
                        sdaDataAdapter.Fill(dtReturn)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As ThreadAbortException

            ' Do nothing, catch block needs at least one exception type specified
            ' for "Try...Catch...End Try" block, at all other times, we should rethrow
            ' "ThreadAbortException" - do not remove this block.

            ' http://msdn.microsoft.com/en-us/library/system.threading.threadabortexception(VS.80).aspx
            ' Once you call Abort, you should not cancel the abort by calling the ResetAbort 
            ' method. If ResetAbort is called, the ThreadAbortException is not thrown, the 
            ' thread returns to normal execution, and further calls to the Start method prior 
            ' to completion of the aborted thread throw a ThreadStateException.

            Throw

        Catch ex As Exception
            Throw New global.System.ApplicationException("clsDbRRTouch_LastSynchronized.GetDataTable: Error retrieving data from table ""RRTouch_LastSynchronized"": " + ex.Message, ex)
        End Try

        Return dtReturn

    End Function

#End Region
End Class
