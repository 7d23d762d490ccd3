Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient


''' <summary>
''' Data-access operations for the [Schedule] table.
''' </summary>
''' <seealso cref="clsDtSchedule"/>
''' <seealso cref="clsDrSchedule"/>
Partial Friend NotInheritable Class clsDbSchedule

#Region "Insert..."

    ''' <summary>
    ''' Insert a row into the [Schedule] table.
    ''' </summary>
    ''' <param name="intHQID">Cannot be set to Null. No default value.</param>
    ''' <returns>The ID of the newly inserted row.</returns>
    Friend Shared Function Insert(ByVal intHQID As Integer, ByVal strDescription As String, ByVal intIncrement As Integer) As Integer

        ' This is set only after the identity read succeeds; every failure throws instead, so a
        ' failed insert never returns the default 0.
        Dim intNewID As Integer

        Try
            '----------------------------------------------------------------
            'Build the SQL INSERT statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Const SQL As String = _
                "INSERT INTO [Schedule] ([HQID], [Description], [Increment]) " & _
                "VALUES (@HQID, @Description, @Increment)"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                ' Each call of this overload opens its own connection, so it cannot join a
                ' caller's transaction and its insert is committed on its own. Use the
                ' scConnection and stTransaction overloads to group several statements.
                cn.Open()

                Using cm As New SqlCommand(SQL, cn)
                    ' The limit is 15 seconds per command. When it expires SqlClient raises a
                    ' SqlException, which reaches the caller wrapped as ApplicationException.
                    cm.CommandTimeout = 15

                    '--------------------------------------------------------
                    'Add passed parameters to the query, to prevent SqlInjection
                    'attacks since the passed strings may contain malicious SQL.
                    '--------------------------------------------------------
                    cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' NVarChar is given no size, so SqlClient sizes it from the value. A Nothing
                    ' description leaves the parameter without a value, which SQL Server reports
                    ' as a parameter that was not supplied; that error is wrapped below.
                    cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cm.Parameters.Add("@Increment", SqlDbType.Int).Value = intIncrement

                    '--------------------------------------------------------
                    'Execute the insert command.
                    '--------------------------------------------------------
                    cm.ExecuteNonQuery()
                End Using

                '----------------------------------------------------------------
                'Get the AutoNumber value of the newly inserted row.
                '----------------------------------------------------------------
                Using cm As New SqlCommand("SELECT @@Identity", cn)
                    cm.CommandTimeout = 15

                    ' The identity read runs on cn, the same connection as the INSERT, because
                    ' @@Identity reports the last identity value generated in that session. On a
                    ' new connection it would not see this insert, so keep both commands inside
                    ' this Using block and ahead of Close.
                    intNewID = CInt(cm.ExecuteScalar)
                End Using

                ' End Using would also close the connection; because cn sits in a Using block, it
                ' is released even when a step above throws.
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            ' Any other failure, such as a SqlException, a timeout or a failed cast, is rethrown
            ' as ApplicationException with the method name in the message and the original kept as
            ' InnerException. ThreadAbortException is caught first so it passes through unwrapped.
            Throw New ApplicationException( _
                "clsDbSchedule.Insert: Error inserting record to table ""Schedule"": " & ex.Message, ex)

        End Try

        Return intNewID
    End Function
    ''' <summary>
    ''' Insert a row into the [Schedule] table.
    ''' </summary>
    ''' <param name="intID">Cannot be set to Null. No default value.</param>
    ''' <param name="intHQID">Cannot be set to Null. No default value.</param>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intHQID As Integer, ByVal strDescription As String, ByVal intIncrement As Integer)

        ' The caller supplies the [ID] value, and unlike the overloads that return Integer, no
        ' identity is read back.
        Try
            '----------------------------------------------------------------
            'Build the SQL INSERT statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Const SQL As String = _
                "INSERT INTO [Schedule] ([ID], [HQID], [Description], [Increment]) " & _
                "VALUES (@ID, @HQID, @Description, @Increment)"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(SQL, cn)
                    cm.CommandTimeout = 15

                    '--------------------------------------------------------
                    'Add passed parameters to the query, to prevent SqlInjection
                    'attacks since the passed strings may contain malicious SQL.
                    '--------------------------------------------------------
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cm.Parameters.Add("@Increment", SqlDbType.Int).Value = intIncrement

                    '--------------------------------------------------------
                    'Execute the insert command.
                    '--------------------------------------------------------
                    cm.ExecuteNonQuery()
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Insert: Error inserting record to table ""Schedule"": " & ex.Message, ex)

        End Try

    End Sub
    ''' <summary>
    ''' Insert a row into the [Schedule] table.
    ''' </summary>
    ''' <param name="intHQID">Cannot be set to Null. No default value.</param>
    ''' <returns>The ID of the newly inserted row.</returns>
    ''' <param name="scConnection">SqlConnection to execute the query on.</param>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intHQID As Integer, ByVal strDescription As String, ByVal intIncrement As Integer) As Integer

        Try
            '----------------------------------------------------------------
            'Build the SQL INSERT statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Const SQL As String = _
                "INSERT INTO [Schedule] ([HQID], [Description], [Increment]) " & _
                "VALUES (@HQID, @Description, @Increment)"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cm As New SqlCommand(SQL, scConnection)
                ' The caller owns scConnection: it must already be open, and it is never opened,
                ' closed or disposed here; only the command is disposed. If the connection has a
                ' pending local transaction, use the overload that takes stTransaction, since
                ' SqlClient rejects commands on it that lack the transaction.
                cm.CommandTimeout = 15

                '--------------------------------------------------------
                'Add passed parameters to the query, to prevent SqlInjection
                'attacks since the passed strings may contain malicious SQL.
                '--------------------------------------------------------
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Increment", SqlDbType.Int).Value = intIncrement

                '--------------------------------------------------------
                'Execute the insert command.
                '--------------------------------------------------------
                cm.ExecuteNonQuery()
            End Using

            '----------------------------------------------------------------
            'Get the AutoNumber value of the newly inserted row.
            '----------------------------------------------------------------
            Using cm As New SqlCommand("SELECT @@Identity", scConnection)
                cm.CommandTimeout = 15

                ' This must run on scConnection straight after the INSERT. Anything the caller
                ' inserts on this connection in between would change the value returned.
                Return CInt(cm.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Insert: Error inserting record to table ""Schedule"": " & ex.Message, ex)

        End Try

    End Function
    ''' <summary>
    ''' Insert a row into the [Schedule] table.
    ''' </summary>
    ''' <param name="intID">Cannot be set to Null. No default value.</param>
    ''' <param name="intHQID">Cannot be set to Null. No default value.</param>
    ''' <param name="scConnection">SqlConnection to execute the query on.</param>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intHQID As Integer, ByVal strDescription As String, ByVal intIncrement As Integer)

        Try
            '----------------------------------------------------------------
            'Build the SQL INSERT statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Const SQL As String = _
                "INSERT INTO [Schedule] ([ID], [HQID], [Description], [Increment]) " & _
                "VALUES (@ID, @HQID, @Description, @Increment)"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cm As New SqlCommand(SQL, scConnection)
                cm.CommandTimeout = 15

                '--------------------------------------------------------
                'Add passed parameters to the query, to prevent SqlInjection
                'attacks since the passed strings may contain malicious SQL.
                '--------------------------------------------------------
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Increment", SqlDbType.Int).Value = intIncrement

                '--------------------------------------------------------
                'Execute the insert command.
                '--------------------------------------------------------
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Insert: Error inserting record to table ""Schedule"": " & ex.Message, ex)

        End Try

    End Sub
    ''' <summary>
    ''' Insert a row into the [Schedule] table.
    ''' </summary>
    ''' <param name="intHQID">Cannot be set to Null. No default value.</param>
    ''' <returns>The ID of the newly inserted row.</returns>
    ''' <param name="scConnection">SqlConnection to execute the query on.</param>
    ''' <param name="stTransaction">SqlTransaction to execute the query on.</param>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intHQID As Integer, ByVal strDescription As String, ByVal intIncrement As Integer) As Integer

        Try
            '----------------------------------------------------------------
            'Build the SQL INSERT statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Const SQL As String = _
                "INSERT INTO [Schedule] ([HQID], [Description], [Increment]) " & _
                "VALUES (@HQID, @Description, @Increment)"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cm As New SqlCommand(SQL, scConnection, stTransaction)
                ' stTransaction must belong to scConnection. Commit and rollback are left to the
                ' caller, so this insert is undone if the caller rolls back.
                cm.CommandTimeout = 15

                '--------------------------------------------------------
                'Add passed parameters to the query, to prevent SqlInjection
                'attacks since the passed strings may contain malicious SQL.
                '--------------------------------------------------------
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Increment", SqlDbType.Int).Value = intIncrement

                '--------------------------------------------------------
                'Execute the insert command.
                '--------------------------------------------------------
                cm.ExecuteNonQuery()
            End Using

            '----------------------------------------------------------------
            'Get the AutoNumber value of the newly inserted row.
            '----------------------------------------------------------------
            Using cm As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cm.CommandTimeout = 15

                ' The identity read must carry stTransaction as well. SqlClient refuses a command
                ' without the transaction while its connection has a pending local transaction.
                Return CInt(cm.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Insert: Error inserting record to table ""Schedule"": " & ex.Message, ex)

        End Try

    End Function
    ''' <summary>
    ''' Insert a row into the [Schedule] table.
    ''' </summary>
    ''' <param name="intID">Cannot be set to Null. No default value.</param>
    ''' <param name="intHQID">Cannot be set to Null. No default value.</param>
    ''' <param name="scConnection">SqlConnection to execute the query on.</param>
    ''' <param name="stTransaction">SqlTransaction to execute the query on.</param>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intHQID As Integer, ByVal strDescription As String, ByVal intIncrement As Integer)

        ' stTransaction must belong to scConnection, and the row becomes permanent only when the
        ' caller commits.
        Try
            '----------------------------------------------------------------
            'Build the SQL INSERT statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Const SQL As String = _
                "INSERT INTO [Schedule] ([ID], [HQID], [Description], [Increment]) " & _
                "VALUES (@ID, @HQID, @Description, @Increment)"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cm As New SqlCommand(SQL, scConnection, stTransaction)
                cm.CommandTimeout = 15

                '--------------------------------------------------------
                'Add passed parameters to the query, to prevent SqlInjection
                'attacks since the passed strings may contain malicious SQL.
                '--------------------------------------------------------
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Increment", SqlDbType.Int).Value = intIncrement

                '--------------------------------------------------------
                'Execute the insert command.
                '--------------------------------------------------------
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Insert: Error inserting record to table ""Schedule"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region "Update..."

    ''' <summary>
    ''' Update a row in the [Schedule] table.
    ''' </summary>
    ''' <param name="intID">Key field. Cannot be set to Null. No default value.</param>
    ''' <param name="intHQID">Cannot be set to Null. No default value.</param>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intHQID As Integer, ByVal strDescription As String, ByVal intIncrement As Integer)

        ' An ID that matches no row updates nothing and raises no error, because the row count
        ' returned by ExecuteNonQuery is discarded.
        Try
            '----------------------------------------------------------------
            'Build the SQL UPDATE statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Const SQL As String = _
                "UPDATE [Schedule] SET [HQID] = @HQID, [Description] = @Description, [Increment] = @Increment " & _
                "WHERE [ID] = @ID"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(SQL, cn)
                    cm.CommandTimeout = 15

                    '--------------------------------------------------------
                    'Add passed parameters to the query, to protect against SQL Injection 
                    'attacks since the passed strings may contain malicious SQL.
                    '--------------------------------------------------------
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cm.Parameters.Add("@Increment", SqlDbType.Int).Value = intIncrement

                    '--------------------------------------------------------
                    'Execute the update command.
                    '--------------------------------------------------------
                    cm.ExecuteNonQuery()
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Update: Error updating record in table ""Schedule"": " & ex.Message, ex)

        End Try

    End Sub
    ''' <summary>
    ''' Update a row in the [Schedule] table, based on a set of column/value Prefixed column names in the passed array of SqlParameters.<br/>
    ''' Prefix column names with @ to prevent SQL-Injection attacks. E.g.<br/>
    ''' <example>New SqlParameter("@ColumnName", ValueToWhereValueWith)</example>
    ''' </summary>
    ''' <param name="intID">Key field. Cannot be set to Null. No default value.</param>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' With no parameters passed the SET list stays empty, giving "UPDATE [Schedule] SET  WHERE
        ' [ID] = @ID", which SQL Server rejects; the error reaches the caller as an
        ' ApplicationException.
        Dim lstSet As New List(Of String)

        Try
            '----------------------------------------------------------------
            'Turn the passed params into strings to build the SET operation.
            '----------------------------------------------------------------
            For Each spParam As SqlParameter In aspParams
                ' This check runs before any connection is opened. Its ApplicationException is
                ' caught by the general handler below and wrapped again, so callers see the method
                ' prefix in front of this message.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each name serves as both column and placeholder, e.g. New
                ' SqlParameter("@Increment", 7) yields "[Increment] = @Increment". With @HQID and
                ' @Increment passed, the statement becomes "UPDATE [Schedule] SET [HQID] = @HQID,
                ' [Increment] = @Increment WHERE [ID] = @ID". Only the leading @ is removed, so
                ' the rest of the name must match a column exactly.
                lstSet.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            '----------------------------------------------------------------
            'Build the SQL UPDATE statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Dim SQL As String = _
                "UPDATE [Schedule] SET " & String.Join(", ", lstSet.ToArray) & _
                " WHERE [ID] = @ID"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(SQL, cn)
                    cm.CommandTimeout = 15

                    '--------------------------------------------------------
                    'Add passed parameters to the query, to prevent SqlInjection
                    'attacks since the passed strings may contain malicious SQL.
                    '--------------------------------------------------------
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' A SqlParameter can sit in only one command's collection at a time, so
                    ' callers must build new SqlParameter objects for each call rather than reuse
                    ' ones already passed to another command. The key is added first under the
                    ' name @ID, so callers must not pass a parameter of that name themselves.
                    cm.Parameters.AddRange(aspParams)

                    '--------------------------------------------------------
                    'Execute the update command.
                    '--------------------------------------------------------
                    cm.ExecuteNonQuery()
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Update: Error updating record in table ""Schedule"": " & ex.Message, ex)

        End Try

    End Sub
    ''' <summary>
    ''' Update a row in the [Schedule] table.
    ''' </summary>
    ''' <param name="intID">Key field. Cannot be set to Null. No default value.</param>
    ''' <param name="intHQID">Cannot be set to Null. No default value.</param>
    ''' <param name="scConnection">SqlConnection to execute the query on.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intHQID As Integer, ByVal strDescription As String, ByVal intIncrement As Integer)

        Try
            '----------------------------------------------------------------
            'Build the SQL UPDATE statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Const SQL As String = _
                "UPDATE [Schedule] SET [HQID] = @HQID, [Description] = @Description, [Increment] = @Increment " & _
                "WHERE [ID] = @ID"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cm As New SqlCommand(SQL, scConnection)
                ' An ID that matches no row updates nothing and raises no error, and the caller's
                ' connection stays open afterwards.
                cm.CommandTimeout = 15

                '--------------------------------------------------------
                'Add passed parameters to the query, to protect against SQL Injection 
                'attacks since the passed strings may contain malicious SQL.
                '--------------------------------------------------------
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Increment", SqlDbType.Int).Value = intIncrement

                '--------------------------------------------------------
                'Execute the update command.
                '--------------------------------------------------------
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Update: Error updating record in table ""Schedule"": " & ex.Message, ex)

        End Try

    End Sub
    ''' <summary>
    ''' Update a row in the [Schedule] table, based on a set of column/value Prefixed column names in the passed array of SqlParameters.<br/>
    ''' Prefix column names with @ to prevent SQL-Injection attacks. E.g.<br/>
    ''' <example>New SqlParameter("@ColumnName", ValueToWhereValueWith)</example>
    ''' </summary>
    ''' <param name="intID">Key field. Cannot be set to Null. No default value.</param>
    ''' <param name="scConnection">SqlConnection to execute the query on.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' The same rules apply as in the Update overload that opens its own connection: at least
        ' one parameter, a leading @ on each name, no @ID, and new SqlParameter objects per call.
        Dim lstSet As New List(Of String)

        Try
            '----------------------------------------------------------------
            'Turn the passed params into strings to build the SET operation.
            '----------------------------------------------------------------
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstSet.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            '----------------------------------------------------------------
            'Build the SQL UPDATE statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Dim SQL As String = _
                "UPDATE [Schedule] SET " & String.Join(", ", lstSet.ToArray) & _
                " WHERE [ID] = @ID"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cm As New SqlCommand(SQL, scConnection)
                cm.CommandTimeout = 15

                '--------------------------------------------------------
                'Add passed parameters to the query, to prevent SqlInjection
                'attacks since the passed strings may contain malicious SQL.
                '--------------------------------------------------------
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.AddRange(aspParams)

                '--------------------------------------------------------
                'Execute the update command.
                '--------------------------------------------------------
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Update: Error updating record in table ""Schedule"": " & ex.Message, ex)

        End Try

    End Sub
    ''' <summary>
    ''' Update a row in the [Schedule] table.
    ''' </summary>
    ''' <param name="intID">Key field. Cannot be set to Null. No default value.</param>
    ''' <param name="intHQID">Cannot be set to Null. No default value.</param>
    ''' <param name="scConnection">SqlConnection to execute the query on.</param>
    ''' <param name="stTransaction">SqlTransaction to execute the query on.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intHQID As Integer, ByVal strDescription As String, ByVal intIncrement As Integer)

        Try
            '----------------------------------------------------------------
            'Build the SQL UPDATE statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Const SQL As String = _
                "UPDATE [Schedule] SET [HQID] = @HQID, [Description] = @Description, [Increment] = @Increment " & _
                "WHERE [ID] = @ID"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cm As New SqlCommand(SQL, scConnection, stTransaction)
                cm.CommandTimeout = 15

                '--------------------------------------------------------
                'Add passed parameters to the query, to protect against SQL Injection 
                'attacks since the passed strings may contain malicious SQL.
                '--------------------------------------------------------
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Increment", SqlDbType.Int).Value = intIncrement

                '--------------------------------------------------------
                'Execute the update command.
                '--------------------------------------------------------
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Update: Error updating record in table ""Schedule"": " & ex.Message, ex)

        End Try

    End Sub
    ''' <summary>
    ''' Update a row in the [Schedule] table, based on a set of column/value Prefixed column names in the passed array of SqlParameters.<br/>
    ''' Prefix column names with @ to prevent SQL-Injection attacks. E.g.<br/>
    ''' <example>New SqlParameter("@ColumnName", ValueToWhereValueWith)</example>
    ''' </summary>
    ''' <param name="intID">Key field. Cannot be set to Null. No default value.</param>
    ''' <param name="scConnection">SqlConnection to execute the query on.</param>
    ''' <param name="stTransaction">SqlTransaction to execute the query on.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' The same rules apply as in the other ParamArray Update overloads, and the statement runs
        ' inside stTransaction, so a rollback by the caller undoes it.
        Dim lstSet As New List(Of String)

        Try
            '----------------------------------------------------------------
            'Turn the passed params into strings to build the SET operation.
            '----------------------------------------------------------------
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstSet.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            '----------------------------------------------------------------
            'Build the SQL UPDATE statement. This uses the passed parameters.
            'Parameters are added to the query, to prevent SQL-Injection attacks.
            '----------------------------------------------------------------
            Dim SQL As String = _
                "UPDATE [Schedule] SET " & String.Join(", ", lstSet.ToArray) & _
                " WHERE [ID] = @ID"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cm As New SqlCommand(SQL, scConnection, stTransaction)
                cm.CommandTimeout = 15

                '--------------------------------------------------------
                'Add passed parameters to the query, to prevent SqlInjection
                'attacks since the passed strings may contain malicious SQL.
                '--------------------------------------------------------
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.AddRange(aspParams)

                '--------------------------------------------------------
                'Execute the update command.
                '--------------------------------------------------------
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.Update: Error updating record in table ""Schedule"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region "GetData..."

    ''' <summary>
    ''' Obtain the first row of the [Schedule] table.
    ''' </summary>
    ''' <returns>Returns a single clsDrSchedule (DataRow) or Nothing.</returns>
    Friend Shared Function GetDataRow() As clsDrSchedule

        ' With no ORDER BY the server decides row order, so which row counts as first is not fixed
        ' once the table holds more than one. The whole table is loaded into the DataTable before
        ' row 0 is taken.
        Dim drSchedule As clsDrSchedule = Nothing

        Try
            '----------------------------------------------------------------
            'Build the SQL SELECT statement. 
            '----------------------------------------------------------------
            Const SQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(SQL, cn)
                    cm.CommandTimeout = 15

                    ' The connection is already open, so Fill leaves it open instead of opening
                    ' and closing it itself.
                    Using da As New SqlDataAdapter(cm)
                        Using dt As New clsDtSchedule

                            '--------------------------------------------------------
                            'Run the query, then get the first row.
                            '--------------------------------------------------------
                            da.Fill(dt)

                            If dt.Rows.Count > 0 Then
                                ' The cast holds only if clsDtSchedule creates its rows as
                                ' clsDrSchedule; otherwise the InvalidCastException is wrapped by
                                ' the handler below.
                                drSchedule = CType(dt.Rows(0), clsDrSchedule)
                            End If

                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return drSchedule
    End Function
    ''' <summary>
    ''' Obtain the first row of the [Schedule] table that matches the passed parameters.
    ''' </summary>
    ''' <returns>Returns a single clsDrSchedule (DataRow) or Nothing.</returns>
    ''' <param name="aspParams">Allows any valid WHERE condition, joined by AND, to filter the requested rows.</param>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrSchedule

        Dim drSchedule As clsDrSchedule = Nothing

        Try
            '----------------------------------------------------------------
            'Add specified WHERE condition(s) to the SELECT statement.
            '----------------------------------------------------------------
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes @ from both ends of the name, whereas the Update overloads remove
                ' only the leading one.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters no WHERE is added, so this returns the same row as the
            ' parameterless overload. Several parameters are joined with AND, e.g. @HQID and
            ' @Increment give "WHERE [HQID] = @HQID AND [Increment] = @Increment".
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(cm)
                        Using dt As New clsDtSchedule

                            '--------------------------------------------------------
                            'Run the query, then get the first row.
                            '--------------------------------------------------------
                            da.Fill(dt)

                            If dt.Rows.Count > 0 Then
                                drSchedule = CType(dt.Rows(0), clsDrSchedule)
                            End If

                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return drSchedule
    End Function
    ''' <summary>
    ''' Obtain the first row of the [Schedule] table that matches the passed parameters.
    ''' </summary>
    ''' <returns>Returns a single clsDrSchedule (DataRow) or Nothing.</returns>
    ''' <param name="aspParams">Allows any valid WHERE condition, joined by AND, to filter the requested rows. Any string parameters will be searched for using the LIKE operator, which allows wildcard searches.</param>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrSchedule

        Dim drSchedule As clsDrSchedule = Nothing

        Try
            '----------------------------------------------------------------
            'Add specified WHERE condition(s) to the SELECT statement.
            '----------------------------------------------------------------
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only String values are compared with LIKE, so wildcards inside them apply: New
                ' SqlParameter("@Description", "Week%") matches any description starting with
                ' "Week". Numbers and other types use =. A DBNull value also takes the = branch,
                ' and under the default ANSI_NULLS setting = NULL matches no row, so the result is
                ' Nothing.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            '----------------------------------------------------------------
            'Prepare database objects.
            '----------------------------------------------------------------
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' These parameters join this command's collection, so pass new SqlParameter
                    ' objects on each call.
                    cm.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(cm)
                        Using dt As New clsDtSchedule

                            '--------------------------------------------------------
                            'Run the query, then get the first row.
                            '--------------------------------------------------------
                            da.Fill(dt)

                            If dt.Rows.Count > 0 Then
                                drSchedule = CType(dt.Rows(0), clsDrSchedule)
                            End If

                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Ignore "Thread was being aborted." exception - caused by Response.End in calling ASPX page 
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return drSchedule
    End Function

#End Region

End Class
