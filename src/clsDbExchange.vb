' Reads and writes rows of the SQL Server table [Exchange]. Most insert and update operations come
' in three forms: one opens and closes its own connection from Settings.RmsConnectionString, one
' runs on a connection the caller has already opened, and one also enlists every command in the
' caller's SqlTransaction. Inserts without an ID let the server assign one and then read it back
' with SELECT @@Identity on the same connection. Inserts with an ID store the caller's value. Each
' method rethrows ThreadAbortException untouched and wraps any other failure in an
' ApplicationException whose message names the method and whose InnerException is the original
' error.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbExchange

    ''' <summary>
    ''' Inserts one row on a private connection and returns the server-assigned ID; the insert and
    ''' the identity read share that connection, so both run in the same session.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal dtDateCreated As Date, _
        ByVal dtLastUpdated As Date, _
        ByVal strProcessorCode As String, _
        ByVal strData As String, _
        ByVal intStatus As Integer, _
        ByVal strComment As String) _
        As Integer

        Dim strSql As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim cmdGetId As SqlCommand
        Dim intId As Integer

        ' Any failure inside this block, including a failed Open or a bad cast of the identity
        ' value, leaves the method through the Catch clauses below, so the Return is reached only
        ' after a successful insert.
        Try
            ' Prepare query.
            strSql = _
                "INSERT INTO [Exchange] " & _
                "([DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment]) " & _
                "VALUES (@DateCreated, @LastUpdated, @ProcessorCode, @Data, @Status, @Comment)"

            ' Each call opens a fresh connection from the configured string, so two calls never
            ' share a session or a transaction.
            cnSql = New SqlConnection(Settings.RmsConnectionString)

            ' Using disposes the connection on every exit path, so an exception thrown before the
            ' explicit Close still releases it.
            Using cnSql
                cnSql.Open()

                ' Create command.
                cmdSql = New SqlCommand(strSql, cnSql)

                ' Add parameters.
                Using cmdSql
                    ' The command is given 15 seconds; a timeout raises a SqlException that the
                    ' general Catch wraps.
                    cmdSql.CommandTimeout = 15

                    ' The Date values are sent as SQL Server datetime, so a Date outside that
                    ' type's range, such as Date.MinValue, is rejected by the server and surfaces
                    ' as the wrapped ApplicationException.
                    cmdSql.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                    cmdSql.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' The NVarChar parameters carry no explicit size, so SqlClient sizes each one
                    ' from the string it is given.
                    cmdSql.Parameters.Add("@ProcessorCode", SqlDbType.NVarChar).Value = strProcessorCode
                    cmdSql.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                    cmdSql.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    cmdSql.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                    ' Run query.
                    cmdSql.ExecuteNonQuery()
                End Using

                ' Create command for getting the ID of the inserted record.
                cmdGetId = New SqlCommand("SELECT @@Identity", cnSql)

                ' Get the ID of the inserted record.
                Using cmdGetId
                    cmdGetId.CommandTimeout = 15

                    ' @@Identity holds the last identity value created in this session, so the
                    ' SELECT must run after ExecuteNonQuery on the same open connection. The
                    ' scalar comes back as a numeric object, which CInt converts. If no identity
                    ' value exists, it comes back as DBNull and CInt throws, which is then wrapped
                    ' below.
                    intId = CInt(cmdGetId.ExecuteScalar)
                End Using

                cnSql.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended after
            ' the method name. A SQL error message, for example, appears in full after the
            ' "clsDbExchange.Insert:" prefix.
            Throw New ApplicationException( _
                "clsDbExchange.Insert: " & _
                "Error inserting record to table ""Exchange"": " & ex.Message, ex)
        End Try

        Return intId
    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID on a private connection. IDENTITY_INSERT is switched
    ''' on, the row is inserted and the setting is switched off, all in one batch, so the explicit
    ''' value is accepted for the identity column.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal intID As Integer, _
        ByVal dtDateCreated As Date, _
        ByVal dtLastUpdated As Date, _
        ByVal strProcessorCode As String, _
        ByVal strData As String, _
        ByVal intStatus As Integer, _
        ByVal strComment As String)

        Dim strSql As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand

        Try
            ' Prepare query.
            strSql = _
                "SET IDENTITY_INSERT [Exchange] ON; " & _
                "INSERT INTO [Exchange] " & _
                "([ID], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment]) " & _
                "VALUES (@ID, @DateCreated, @LastUpdated, @ProcessorCode, @Data, @Status, @Comment); " & _
                "SET IDENTITY_INSERT [Exchange] OFF"

            ' As in the identity-returning overload, a private connection is opened here and
            ' disposed when the Using block ends.
            cnSql = New SqlConnection(Settings.RmsConnectionString)

            Using cnSql
                cnSql.Open()

                ' Create command.
                cmdSql = New SqlCommand(strSql, cnSql)

                ' Add parameters.
                Using cmdSql
                    cmdSql.CommandTimeout = 15

                    cmdSql.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdSql.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                    cmdSql.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmdSql.Parameters.Add("@ProcessorCode", SqlDbType.NVarChar).Value = strProcessorCode
                    cmdSql.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                    cmdSql.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    cmdSql.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                    ' Run query.
                    cmdSql.ExecuteNonQuery()
                End Using

                ' No ID is read back, because the caller already supplied it in @ID.
                cnSql.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Insert: " & _
                "Error inserting record to table ""Exchange"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same insert as the first overload, but on scConnection, which must already be open. The
    ''' method neither opens, closes nor disposes it, so the caller keeps ownership.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal dtDateCreated As Date, _
        ByVal dtLastUpdated As Date, _
        ByVal strProcessorCode As String, _
        ByVal strData As String, _
        ByVal intStatus As Integer, _
        ByVal strComment As String) _
        As Integer

        Dim strSql As String
        Dim cmdSql As SqlCommand
        Dim cmdGetId As SqlCommand
        Dim intId As Integer

        ' Only the two commands are disposed here; scConnection stays open for the caller after
        ' both success and failure.
        Try
            ' Prepare query.
            strSql = _
                "INSERT INTO [Exchange] " & _
                "([DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment]) " & _
                "VALUES (@DateCreated, @LastUpdated, @ProcessorCode, @Data, @Status, @Comment)"

            ' Create command.
            cmdSql = New SqlCommand(strSql, scConnection)

            ' Add parameters.
            Using cmdSql
                cmdSql.CommandTimeout = 15

                cmdSql.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                cmdSql.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdSql.Parameters.Add("@ProcessorCode", SqlDbType.NVarChar).Value = strProcessorCode
                cmdSql.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                cmdSql.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                cmdSql.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' Run query.
                cmdSql.ExecuteNonQuery()
            End Using

            ' Create command for getting the ID of the inserted record.
            cmdGetId = New SqlCommand("SELECT @@Identity", scConnection)

            ' Get the ID of the inserted record.
            Using cmdGetId
                cmdGetId.CommandTimeout = 15

                ' The conversion and the DBNull case behave as in the first overload.
                intId = CInt(cmdGetId.ExecuteScalar)
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Insert: " & _
                "Error inserting record to table ""Exchange"": " & ex.Message, ex)
        End Try

        Return intId
    End Function

    ''' <summary>
    ''' Inserts a caller-chosen ID on an open caller connection. Unlike the private-connection
    ''' overload, this statement does not switch IDENTITY_INSERT, so the caller must already have
    ''' turned it on for [Exchange] on scConnection.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer, _
        ByVal dtDateCreated As Date, _
        ByVal dtLastUpdated As Date, _
        ByVal strProcessorCode As String, _
        ByVal strData As String, _
        ByVal intStatus As Integer, _
        ByVal strComment As String)

        Try
            Dim strSql As String = _
                "INSERT INTO [Exchange] " & _
                "([ID], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment]) " & _
                "VALUES (@ID, @DateCreated, @LastUpdated, @ProcessorCode, @Data, @Status, @Comment)"

            ' Declaring the command in the Using statement limits its lifetime to this block; the
            ' connection itself is left untouched.
            Using cmdSql As New SqlCommand(strSql, scConnection)
                cmdSql.CommandTimeout = 15

                cmdSql.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdSql.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                cmdSql.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdSql.Parameters.Add("@ProcessorCode", SqlDbType.NVarChar).Value = strProcessorCode
                cmdSql.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                cmdSql.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                cmdSql.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                cmdSql.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Insert: " & _
                "Error inserting record to table ""Exchange"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Transactional form of the ID-returning insert. Both commands are bound to stTransaction,
    ''' which must belong to scConnection. Whether the row is kept depends on the caller's commit or
    ''' rollback.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal dtDateCreated As Date, _
        ByVal dtLastUpdated As Date, _
        ByVal strProcessorCode As String, _
        ByVal strData As String, _
        ByVal intStatus As Integer, _
        ByVal strComment As String) _
        As Integer

        Dim strSql As String
        Dim cmdSql As SqlCommand
        Dim cmdGetId As SqlCommand
        Dim intId As Integer

        Try
            ' Prepare query.
            strSql = _
                "INSERT INTO [Exchange] " & _
                "([DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment]) " & _
                "VALUES (@DateCreated, @LastUpdated, @ProcessorCode, @Data, @Status, @Comment)"

            ' Create command.
            cmdSql = New SqlCommand(strSql, scConnection, stTransaction)

            ' Add parameters.
            Using cmdSql
                cmdSql.CommandTimeout = 15

                cmdSql.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                cmdSql.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdSql.Parameters.Add("@ProcessorCode", SqlDbType.NVarChar).Value = strProcessorCode
                cmdSql.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                cmdSql.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                cmdSql.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' Run query.
                cmdSql.ExecuteNonQuery()
            End Using

            ' Create command for getting the ID of the inserted record.
            cmdGetId = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

            ' Get the ID of the inserted record.
            Using cmdGetId
                cmdGetId.CommandTimeout = 15

                ' The ID is returned before commit, so after a rollback it refers to a row that no
                ' longer exists.
                intId = CInt(cmdGetId.ExecuteScalar)
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Insert: " & _
                "Error inserting record to table ""Exchange"": " & ex.Message, ex)
        End Try

        Return intId
    End Function

    ''' <summary>
    ''' Transactional insert with an explicit ID. As with the non-transactional connection overload,
    ''' IDENTITY_INSERT for [Exchange] must already be on for this session.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer, _
        ByVal dtDateCreated As Date, _
        ByVal dtLastUpdated As Date, _
        ByVal strProcessorCode As String, _
        ByVal strData As String, _
        ByVal intStatus As Integer, _
        ByVal strComment As String)

        Try
            Dim strSql As String = _
                "INSERT INTO [Exchange] " & _
                "([ID], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment]) " & _
                "VALUES (@ID, @DateCreated, @LastUpdated, @ProcessorCode, @Data, @Status, @Comment)"

            ' Binding to stTransaction makes the insert part of the caller's unit of work; a later
            ' rollback removes it.
            Using cmdSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSql.CommandTimeout = 15

                cmdSql.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdSql.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                cmdSql.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdSql.Parameters.Add("@ProcessorCode", SqlDbType.NVarChar).Value = strProcessorCode
                cmdSql.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                cmdSql.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                cmdSql.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' A duplicate ID or a constraint failure raises a SqlException here. That error is
                ' wrapped, and the transaction is left for the caller to roll back.
                cmdSql.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Insert: " & _
                "Error inserting record to table ""Exchange"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites all six data columns of the row whose ID matches, using a private connection.
    ''' ExecuteNonQuery's affected-row count is ignored, so an ID that matches no row completes
    ''' without any error.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal intID As Integer, _
        ByVal dtDateCreated As Date, _
        ByVal dtLastUpdated As Date, _
        ByVal strProcessorCode As String, _
        ByVal strData As String, _
        ByVal intStatus As Integer, _
        ByVal strComment As String)

        Dim strSql As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand

        ' Every column except ID and DBTimeStamp is set. Callers must therefore pass the current
        ' values of any fields they do not mean to change.
        Try
            ' Prepare query.
            strSql = _
                "UPDATE [Exchange] SET " & _
                "[DateCreated] = @DateCreated, " & _
                "[LastUpdated] = @LastUpdated, " & _
                "[ProcessorCode] = @ProcessorCode, " & _
                "[Data] = @Data, " & _
                "[Status] = @Status, " & _
                "[Comment] = @Comment " & _
                "WHERE [ID] = @ID"

            ' As with the inserts, the connection is private to this call and disposed by the
            ' Using block.
            cnSql = New SqlConnection(Settings.RmsConnectionString)

            Using cnSql
                cnSql.Open()

                ' Create command.
                cmdSql = New SqlCommand(strSql, cnSql)

                ' Add parameters.
                Using cmdSql
                    cmdSql.CommandTimeout = 15

                    ' @ID appears only in the WHERE clause, so the row's key itself is never
                    ' changed.
                    cmdSql.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdSql.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                    cmdSql.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmdSql.Parameters.Add("@ProcessorCode", SqlDbType.NVarChar).Value = strProcessorCode
                    cmdSql.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                    cmdSql.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    cmdSql.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                    ' Run query.
                    cmdSql.ExecuteNonQuery()
                End Using

                cnSql.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Update: " & _
                "Error updating record in table ""Exchange"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates only the columns named by the caller's parameters. Each parameter name without its
    ''' leading '@' is used as the column name.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal intID As Integer, _
        ByVal ParamArray aspParams() As SqlParameter)

        Dim lstParamNames As New List(Of String)
        Dim strSql As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand

        ' Worked example: parameters named @Status and @Comment produce "UPDATE [Exchange] SET
        ' [Status] = @Status, [Comment] = @Comment WHERE [ID] = @ID". With no parameters the SET
        ' list is empty, and the server rejects the statement, which is then wrapped.
        Try
            ' Build list of parameter names for inclusion in the SQL query string
            For Each spParam As SqlParameter In aspParams
                ' NOTE: Column names must be wrapped in brackets to account for
                '       names with spaces. Brackets also provide protection against
                '       names that use T-SQL reserved words (ex.: Date)
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This check runs inside the Try, so the exception it throws is caught by the
                    ' general Catch and reaches the caller wrapped, with the
                    ' "clsDbExchange.Update:" prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' TrimStart removes every leading '@' from the name. The parameter's own name,
                ' still with its '@', is placed on the right of '=' so that it matches the
                ' parameter added to the command.
                lstParamNames.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Prepare query.
            strSql = _
                "UPDATE [Exchange] SET " & String.Join(", ", lstParamNames.ToArray) & _
                " WHERE [ID] = @ID"

            ' The statement is built before the connection opens, so a badly named parameter is
            ' rejected without any database round trip.
            cnSql = New SqlConnection(Settings.RmsConnectionString)

            Using cnSql
                cnSql.Open()

                ' Create command.
                cmdSql = New SqlCommand(strSql, cnSql)

                ' Add parameters.
                Using cmdSql
                    cmdSql.CommandTimeout = 15

                    ' @ID is added by the method for the WHERE clause, so callers pass only the
                    ' columns to set.
                    cmdSql.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's own SqlParameter objects rather than copies,
                    ' so their names, types and values go to the server exactly as the caller
                    ' built them. A SqlParameter that already belongs to another command's
                    ' collection is rejected by SqlClient.
                    cmdSql.Parameters.AddRange(aspParams)

                    ' Run query.
                    cmdSql.ExecuteNonQuery()
                End Using

                cnSql.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Update: " & _
                "Error updating record in table ""Exchange"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full-row update on an already open caller connection. The connection is neither opened nor
    ''' closed here.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer, _
        ByVal dtDateCreated As Date, _
        ByVal dtLastUpdated As Date, _
        ByVal strProcessorCode As String, _
        ByVal strData As String, _
        ByVal intStatus As Integer, _
        ByVal strComment As String)

        Try
            Dim strSql As String = _
                "UPDATE [Exchange] SET " & _
                "[DateCreated] = @DateCreated, " & _
                "[LastUpdated] = @LastUpdated, " & _
                "[ProcessorCode] = @ProcessorCode, " & _
                "[Data] = @Data, " & _
                "[Status] = @Status, " & _
                "[Comment] = @Comment " & _
                "WHERE [ID] = @ID"

            ' Only the command is disposed, and scConnection remains usable by the caller
            ' afterwards.
            Using cmdSql As New SqlCommand(strSql, scConnection)
                cmdSql.CommandTimeout = 15

                cmdSql.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdSql.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                cmdSql.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdSql.Parameters.Add("@ProcessorCode", SqlDbType.NVarChar).Value = strProcessorCode
                cmdSql.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                cmdSql.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                cmdSql.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' As in the private-connection form, an ID that matches no row is not reported.
                cmdSql.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Update: " & _
                "Error updating record in table ""Exchange"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Partial update on a caller connection. It builds the same column list as the
    ''' private-connection partial update and follows the same '@' rule.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer, _
        ByVal ParamArray aspParams() As SqlParameter)

        Dim lstParamNames As New List(Of String)
        Dim strSql As String

        Try
            ' Build list of parameter names for inclusion in the SQL query string
            For Each spParam As SqlParameter In aspParams
                ' NOTE: Column names must be wrapped in brackets to account for
                '       names with spaces. Brackets also provide protection against
                '       names that use T-SQL reserved words (ex.: Date)
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' As in the other partial update, this exception is caught by the general
                    ' Catch and re-wrapped with the method prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstParamNames.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Prepare query.
            strSql = _
                "UPDATE [Exchange] SET " & String.Join(", ", lstParamNames.ToArray) & _
                " WHERE [ID] = @ID"

            ' The statement runs on scConnection outside any transaction, so the change takes
            ' effect at once unless the caller has set up transaction handling some other way.
            Using cmdSql As New SqlCommand(strSql, scConnection)
                cmdSql.CommandTimeout = 15

                cmdSql.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's parameters are attached directly, as in the private-connection
                ' partial update.
                cmdSql.Parameters.AddRange(aspParams)

                cmdSql.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Update: " & _
                "Error updating record in table ""Exchange"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full-row update inside the caller's transaction. The change becomes permanent only when the
    ''' caller commits stTransaction.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer, _
        ByVal dtDateCreated As Date, _
        ByVal dtLastUpdated As Date, _
        ByVal strProcessorCode As String, _
        ByVal strData As String, _
        ByVal intStatus As Integer, _
        ByVal strComment As String)

        Try
            Dim strSql As String = _
                "UPDATE [Exchange] SET " & _
                "[DateCreated] = @DateCreated, " & _
                "[LastUpdated] = @LastUpdated, " & _
                "[ProcessorCode] = @ProcessorCode, " & _
                "[Data] = @Data, " & _
                "[Status] = @Status, " & _
                "[Comment] = @Comment " & _
                "WHERE [ID] = @ID"

            ' Enlisting the command is required while stTransaction is pending on scConnection;
            ' otherwise SqlClient refuses to execute the command.
            Using cmdSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSql.CommandTimeout = 15

                cmdSql.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdSql.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                cmdSql.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdSql.Parameters.Add("@ProcessorCode", SqlDbType.NVarChar).Value = strProcessorCode
                cmdSql.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                cmdSql.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                cmdSql.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                cmdSql.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Update: " & _
                "Error updating record in table ""Exchange"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Partial update inside the caller's transaction. It combines the dynamic column list of the
    ''' parameter-array overloads with enlistment in stTransaction.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer, _
        ByVal ParamArray aspParams() As SqlParameter)

        Dim lstParamNames As New List(Of String)
        Dim strSql As String

        Try
            ' Build list of parameter names for inclusion in the SQL query string
            For Each spParam As SqlParameter In aspParams
                ' NOTE: Column names must be wrapped in brackets to account for
                '       names with spaces. Brackets also provide protection against
                '       names that use T-SQL reserved words (ex.: Date)
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The name check happens before the command is created, so an invalid name
                    ' fails without touching the transaction. The caller still decides whether to
                    ' roll back.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each entry takes the form "[Column] = @Column". For example, "@Data" becomes
                ' "[Data] = @Data".
                lstParamNames.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Prepare query.
            strSql = _
                "UPDATE [Exchange] SET " & String.Join(", ", lstParamNames.ToArray) & _
                " WHERE [ID] = @ID"

            ' Binding to stTransaction is what keeps this partial update in the same unit of work
            ' as the caller's other commands.
            Using cmdSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSql.CommandTimeout = 15

                cmdSql.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdSql.Parameters.AddRange(aspParams)

                cmdSql.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.Update: " & _
                "Error updating record in table ""Exchange"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the whole [Exchange] table into a typed clsDtExchange and returns its first row, or
    ''' Nothing when the table is empty. With no WHERE or ORDER BY clause, the server chooses which
    ''' row comes first.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow() As clsDrExchange
        Dim drTable As clsDrExchange = Nothing
        Dim strSql As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter
        Dim dtTable As clsDtExchange

        ' The query also reads [DBTimeStamp], which none of the insert or update statements write.
        Try
            ' Prepare query.
            strSql = _
                "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] " & _
                "FROM [Exchange]"

            ' A private connection is used, as with the other parameterless-connection methods,
            ' and disposed when the outer Using ends.
            cnSql = New SqlConnection(Settings.RmsConnectionString)

            Using cnSql
                cnSql.Open()

                ' Create command.
                cmdSql = New SqlCommand(strSql, cnSql)

                Using cmdSql
                    cmdSql.CommandTimeout = 15

                    ' Create data adapter.
                    daSql = New SqlDataAdapter(cmdSql)

                    Using daSql
                        ' Create data table.
                        dtTable = New clsDtExchange

                        ' The table is disposed when its Using block ends, but the row taken from
                        ' it is still returned to the caller.
                        Using dtTable
                            ' Run query.
                            daSql.Fill(dtTable)

                            ' Get data row.
                            If dtTable.Rows.Count > 0 Then
                                ' The cast relies on clsDtExchange producing rows of type
                                ' clsDrExchange. If it does not, CType throws and the error is
                                ' wrapped as a retrieval error.
                                drTable = CType(dtTable.Rows(0), clsDrExchange)
                            End If
                        End Using
                    End Using
                End Using

                ' Close connection.
                cnSql.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbExchange.GetDataRow: " & _
                "Error retrieving data from table ""Exchange"": " & ex.Message, ex)
        End Try

        ' drTable keeps its initial Nothing when Fill loads zero rows, so callers must check for
        ' Nothing before using the result.
        Return drTable
    End Function

End Class
