' Writes rows of the RR_User table in SQL Server through parameterized INSERT and UPDATE
' statements, binding each field as a typed parameter. Each operation comes in up to three forms.
' One opens and closes its own connection from Settings.RmsConnectionString, one runs on a
' connection the caller supplies and leaves it open, and one also enlists the caller's
' SqlTransaction. Insert functions let the table supply ID and read it back with SELECT @@Identity
' on the same connection, while Insert subs write a caller-chosen ID. Update subs set either all
' eleven data columns or only those named by caller-supplied SqlParameters, always matching on ID,
' and errors raised while running commands are rethrown as ApplicationException with the original
' as InnerException.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbRR_User
#Region " Insert Method "

    Friend Shared Function Insert(ByVal intHQID As System.Int32, _
    ByVal strNumber As System.String, _
    ByVal intStoreID As System.Int32, _
    ByVal strPassword As System.String, _
    ByVal strName As System.String, _
    ByVal strTelephone As System.String, _
    ByVal strEmailID As System.String, _
    ByVal shtDeleted As System.Int16, _
    ByVal dtLastUpdated As System.DateTime, _
    ByVal intPrivileges As System.Int32, _
    ByVal intInactive As System.Int32) As System.Int32

        ' FIELD_LIST and PARM_LIST are paired by position, so adding, removing or reordering a
        ' column means changing both lists and the Parameters.Add calls below together.
        Const FIELD_LIST As String = "" _
         & "[HQID], " _
         & "[Number], " _
         & "[StoreID], " _
         & "[Password], " _
         & "[Name], " _
         & "[Telephone], " _
         & "[EmailID], " _
         & "[Deleted], " _
         & "[LastUpdated], " _
         & "[Privileges], " _
         & "[Inactive]"
        Const PARM_LIST As String = "" _
         & "@HQID, " _
         & "@Number, " _
         & "@StoreID, " _
         & "@Password, " _
         & "@Name, " _
         & "@Telephone, " _
         & "@EmailID, " _
         & "@Deleted, " _
         & "@LastUpdated, " _
         & "@Privileges, " _
         & "@Inactive"
        ' The result is INSERT INTO [RR_User] ([HQID], [Number], ..., [Inactive]) VALUES (@HQID,
        ' @Number, ..., @Inactive). The field values never enter the SQL text; they travel only in
        ' the parameter collection.
        Dim strSQL As String = "INSERT INTO [RR_User] (" & FIELD_LIST & ") VALUES (" & PARM_LIST & ")"

        Try

            ' The Using block disposes the connection even when a command throws, so the
            ' connection is released on the error path as well as through the explicit Close
            ' below.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The timeout is in seconds. A statement that runs longer raises a
                    ' SqlException, which the catch below wraps.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' No size is given, so the provider sizes each NVarChar parameter from the
                    ' string's length. A Nothing string leaves the parameter without a value,
                    ' which SQL Server reports as a parameter that was not supplied instead of
                    ' storing NULL.
                    scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                    scCommand.Parameters.Add("@EmailID", SqlDbType.NVarChar).Value = strEmailID
                    ' shtDeleted is Int16 to match SmallInt. The code places no range check on
                    ' Deleted, Privileges or Inactive, so any value the column type accepts is
                    ' written as given.
                    scCommand.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    ' SqlDbType.DateTime covers a narrower range than .NET DateTime. A value below
                    ' its minimum, such as DateTime.MinValue, fails when the command executes and
                    ' is reported through the catch below.
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    scCommand.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    scCommand.Parameters.Add("@Inactive", SqlDbType.Int).Value = intInactive
                    ' The insert must finish before the identity query runs, because the query
                    ' reads the identity produced by the most recent insert in this session.
                    scCommand.ExecuteNonQuery()
                End Using
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' @@Identity comes back as a numeric value, and CType narrows it to Int32. If
                    ' the session has produced no identity value, the result is NULL, the cast
                    ' throws, and the error is wrapped like any other.
                    Insert = CType(scCommand.ExecuteScalar, Int32)
                End Using

                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Catching ThreadAbortException first and rethrowing it keeps its original type;
            ' otherwise the general handler below would catch it and wrap it.
            Throw
        Catch ex As Exception
            ' Every other failure, including connection, timeout, conversion and constraint
            ' errors, becomes an ApplicationException. Its message names the method and table, and
            ' its InnerException keeps the original so callers can still inspect SqlException
            ' details.
            Throw New ApplicationException("clsDbRR_User.Insert: Error inserting record to table ""RR_User"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Writes a row with the ID the caller supplies, so no identity lookup follows and nothing is
    ''' returned. The database decides whether it accepts an explicit ID, and any rejection arrives
    ''' as the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As System.Int32, _
    ByVal intHQID As System.Int32, _
    ByVal strNumber As System.String, _
    ByVal intStoreID As System.Int32, _
    ByVal strPassword As System.String, _
    ByVal strName As System.String, _
    ByVal strTelephone As System.String, _
    ByVal strEmailID As System.String, _
    ByVal shtDeleted As System.Int16, _
    ByVal dtLastUpdated As System.DateTime, _
    ByVal intPrivileges As System.Int32, _
    ByVal intInactive As System.Int32)

        ' Same layout as the identity-returning form, except that [ID] and @ID come first in both
        ' lists.
        Const FIELD_LIST As String = "" _
         & "[ID], " _
         & "[HQID], " _
         & "[Number], " _
         & "[StoreID], " _
         & "[Password], " _
         & "[Name], " _
         & "[Telephone], " _
         & "[EmailID], " _
         & "[Deleted], " _
         & "[LastUpdated], " _
         & "[Privileges], " _
         & "[Inactive]"
        Const PARM_LIST As String = "" _
         & "@ID, " _
         & "@HQID, " _
         & "@Number, " _
         & "@StoreID, " _
         & "@Password, " _
         & "@Name, " _
         & "@Telephone, " _
         & "@EmailID, " _
         & "@Deleted, " _
         & "@LastUpdated, " _
         & "@Privileges, " _
         & "@Inactive"
        Dim strSQL As String = "INSERT INTO [RR_User] (" & FIELD_LIST & ") VALUES (" & PARM_LIST & ")"

        Try

            ' Connection handling matches the first Insert: the connection is opened here, closed
            ' after the insert, and disposed by Using on every path.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                    scCommand.Parameters.Add("@EmailID", SqlDbType.NVarChar).Value = strEmailID
                    scCommand.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    scCommand.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    scCommand.Parameters.Add("@Inactive", SqlDbType.Int).Value = intInactive
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.Insert: Error inserting record to table ""RR_User"": " & ex.Message, ex)
        End Try

    End Sub


    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
    ByVal intHQID As System.Int32, _
    ByVal strNumber As System.String, _
    ByVal intStoreID As System.Int32, _
    ByVal strPassword As System.String, _
    ByVal strName As System.String, _
    ByVal strTelephone As System.String, _
    ByVal strEmailID As System.String, _
    ByVal shtDeleted As System.Int16, _
    ByVal dtLastUpdated As System.DateTime, _
    ByVal intPrivileges As System.Int32, _
    ByVal intInactive As System.Int32) As System.Int32

        Const FIELD_LIST As String = "" _
         & "[HQID], " _
         & "[Number], " _
         & "[StoreID], " _
         & "[Password], " _
         & "[Name], " _
         & "[Telephone], " _
         & "[EmailID], " _
         & "[Deleted], " _
         & "[LastUpdated], " _
         & "[Privileges], " _
         & "[Inactive]"
        Const PARM_LIST As String = "" _
         & "@HQID, " _
         & "@Number, " _
         & "@StoreID, " _
         & "@Password, " _
         & "@Name, " _
         & "@Telephone, " _
         & "@EmailID, " _
         & "@Deleted, " _
         & "@LastUpdated, " _
         & "@Privileges, " _
         & "@Inactive"
        Dim strSQL As String = "INSERT INTO [RR_User] (" & FIELD_LIST & ") VALUES (" & PARM_LIST & ")"

        Try


            ' No transaction is set on this command. If the caller's connection has a pending
            ' local transaction, SqlClient refuses to execute the command, so the overload that
            ' takes a SqlTransaction must be used in that case.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                scCommand.Parameters.Add("@EmailID", SqlDbType.NVarChar).Value = strEmailID
                scCommand.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                scCommand.Parameters.Add("@Inactive", SqlDbType.Int).Value = intInactive
                scCommand.ExecuteNonQuery()
            End Using
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' The value is assigned to the function name, so it is returned only when both
                ' commands succeed. Any exception leaves the function through the catch instead.
                Insert = CType(scCommand.ExecuteScalar, Int32)
            End Using


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.Insert: Error inserting record to table ""RR_User"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Writes a row with a caller-chosen ID on the caller's open connection, without a transaction,
    ''' and leaves the connection open. Nothing is read back, because the ID is already known.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
    ByVal intID As System.Int32, _
    ByVal intHQID As System.Int32, _
    ByVal strNumber As System.String, _
    ByVal intStoreID As System.Int32, _
    ByVal strPassword As System.String, _
    ByVal strName As System.String, _
    ByVal strTelephone As System.String, _
    ByVal strEmailID As System.String, _
    ByVal shtDeleted As System.Int16, _
    ByVal dtLastUpdated As System.DateTime, _
    ByVal intPrivileges As System.Int32, _
    ByVal intInactive As System.Int32)

        Const FIELD_LIST As String = "" _
         & "[ID], " _
         & "[HQID], " _
         & "[Number], " _
         & "[StoreID], " _
         & "[Password], " _
         & "[Name], " _
         & "[Telephone], " _
         & "[EmailID], " _
         & "[Deleted], " _
         & "[LastUpdated], " _
         & "[Privileges], " _
         & "[Inactive]"
        Const PARM_LIST As String = "" _
         & "@ID, " _
         & "@HQID, " _
         & "@Number, " _
         & "@StoreID, " _
         & "@Password, " _
         & "@Name, " _
         & "@Telephone, " _
         & "@EmailID, " _
         & "@Deleted, " _
         & "@LastUpdated, " _
         & "@Privileges, " _
         & "@Inactive"
        Dim strSQL As String = "INSERT INTO [RR_User] (" & FIELD_LIST & ") VALUES (" & PARM_LIST & ")"

        Try


            ' The command borrows the caller's connection. Disposing the command at the end of
            ' Using does not close that connection.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                scCommand.Parameters.Add("@EmailID", SqlDbType.NVarChar).Value = strEmailID
                scCommand.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                scCommand.Parameters.Add("@Inactive", SqlDbType.Int).Value = intInactive
                scCommand.ExecuteNonQuery()
            End Using


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.Insert: Error inserting record to table ""RR_User"": " & ex.Message, ex)
        End Try

    End Sub


    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, _
    ByVal intHQID As System.Int32, _
    ByVal strNumber As System.String, _
    ByVal intStoreID As System.Int32, _
    ByVal strPassword As System.String, _
    ByVal strName As System.String, _
    ByVal strTelephone As System.String, _
    ByVal strEmailID As System.String, _
    ByVal shtDeleted As System.Int16, _
    ByVal dtLastUpdated As System.DateTime, _
    ByVal intPrivileges As System.Int32, _
    ByVal intInactive As System.Int32) As System.Int32

        Const FIELD_LIST As String = "" _
         & "[HQID], " _
         & "[Number], " _
         & "[StoreID], " _
         & "[Password], " _
         & "[Name], " _
         & "[Telephone], " _
         & "[EmailID], " _
         & "[Deleted], " _
         & "[LastUpdated], " _
         & "[Privileges], " _
         & "[Inactive]"
        Const PARM_LIST As String = "" _
         & "@HQID, " _
         & "@Number, " _
         & "@StoreID, " _
         & "@Password, " _
         & "@Name, " _
         & "@Telephone, " _
         & "@EmailID, " _
         & "@Deleted, " _
         & "@LastUpdated, " _
         & "@Privileges, " _
         & "@Inactive"
        Dim strSQL As String = "INSERT INTO [RR_User] (" & FIELD_LIST & ") VALUES (" & PARM_LIST & ")"

        Try


            ' stTransaction must belong to scConnection and still be pending. SqlClient rejects a
            ' command whose transaction was started on another connection or has already
            ' completed.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                scCommand.Parameters.Add("@EmailID", SqlDbType.NVarChar).Value = strEmailID
                scCommand.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                scCommand.Parameters.Add("@Inactive", SqlDbType.Int).Value = intInactive
                scCommand.ExecuteNonQuery()
            End Using
            ' The identity query carries the same transaction, because a command without it would
            ' be refused while that transaction is pending on the connection.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Within the transaction, the ID returned here is the one the pending insert
                ' generated, and callers can use it for related rows in the same transaction.
                Insert = CType(scCommand.ExecuteScalar, Int32)
            End Using


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.Insert: Error inserting record to table ""RR_User"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Writes a row with a caller-chosen ID inside the caller's transaction on the caller's open
    ''' connection. It returns nothing and leaves commit or rollback to the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, _
    ByVal intID As System.Int32, _
    ByVal intHQID As System.Int32, _
    ByVal strNumber As System.String, _
    ByVal intStoreID As System.Int32, _
    ByVal strPassword As System.String, _
    ByVal strName As System.String, _
    ByVal strTelephone As System.String, _
    ByVal strEmailID As System.String, _
    ByVal shtDeleted As System.Int16, _
    ByVal dtLastUpdated As System.DateTime, _
    ByVal intPrivileges As System.Int32, _
    ByVal intInactive As System.Int32)

        Const FIELD_LIST As String = "" _
         & "[ID], " _
         & "[HQID], " _
         & "[Number], " _
         & "[StoreID], " _
         & "[Password], " _
         & "[Name], " _
         & "[Telephone], " _
         & "[EmailID], " _
         & "[Deleted], " _
         & "[LastUpdated], " _
         & "[Privileges], " _
         & "[Inactive]"
        Const PARM_LIST As String = "" _
         & "@ID, " _
         & "@HQID, " _
         & "@Number, " _
         & "@StoreID, " _
         & "@Password, " _
         & "@Name, " _
         & "@Telephone, " _
         & "@EmailID, " _
         & "@Deleted, " _
         & "@LastUpdated, " _
         & "@Privileges, " _
         & "@Inactive"
        Dim strSQL As String = "INSERT INTO [RR_User] (" & FIELD_LIST & ") VALUES (" & PARM_LIST & ")"

        Try


            ' Both the connection and the transaction come from the caller. Neither is closed,
            ' committed or rolled back here, whether the insert succeeds or fails.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                scCommand.Parameters.Add("@EmailID", SqlDbType.NVarChar).Value = strEmailID
                scCommand.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                scCommand.Parameters.Add("@Inactive", SqlDbType.Int).Value = intInactive
                scCommand.ExecuteNonQuery()
            End Using


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.Insert: Error inserting record to table ""RR_User"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region " Update Method "

    ''' <summary>
    ''' Overwrites all eleven data columns of the row whose ID equals intID, using its own
    ''' connection. An ID that matches no row updates nothing, and because the row count from
    ''' ExecuteNonQuery is discarded, that case finishes without error.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As System.Int32, _
    ByVal intHQID As System.Int32, _
    ByVal strNumber As System.String, _
    ByVal intStoreID As System.Int32, _
    ByVal strPassword As System.String, _
    ByVal strName As System.String, _
    ByVal strTelephone As System.String, _
    ByVal strEmailID As System.String, _
    ByVal shtDeleted As System.Int16, _
    ByVal dtLastUpdated As System.DateTime, _
    ByVal intPrivileges As System.Int32, _
    ByVal intInactive As System.Int32)

        ' Each entry pairs a column with a placeholder of the same name. ID stays out of the SET
        ' list and appears only in the WHERE clause, so the key itself is never changed.
        Const FIELD_LIST As String = "" _
         & "[HQID] = @HQID, " _
         & "[Number] = @Number, " _
         & "[StoreID] = @StoreID, " _
         & "[Password] = @Password, " _
         & "[Name] = @Name, " _
         & "[Telephone] = @Telephone, " _
         & "[EmailID] = @EmailID, " _
         & "[Deleted] = @Deleted, " _
         & "[LastUpdated] = @LastUpdated, " _
         & "[Privileges] = @Privileges, " _
         & "[Inactive] = @Inactive"
        ' The result is UPDATE [RR_User] SET [HQID] = @HQID, ..., [Inactive] = @Inactive WHERE
        ' [ID] = @ID, so every column is written even if only one value changed.
        Dim strSQL As String = "UPDATE [RR_User] SET " & FIELD_LIST & " WHERE [ID] = @ID"

        Try

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' @ID is added first, but SqlClient binds parameters by name, so the order in
                    ' the collection does not have to follow the order in the SQL text.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                    scCommand.Parameters.Add("@EmailID", SqlDbType.NVarChar).Value = strEmailID
                    scCommand.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    scCommand.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    scCommand.Parameters.Add("@Inactive", SqlDbType.Int).Value = intInactive
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.Update: Error updating record in table ""RR_User"": " & ex.Message, ex)
        End Try

    End Sub

    Friend Shared Sub Update(ByVal intID As System.Int32, ByVal ParamArray aspParams() As SqlParameter)

        Dim lstFields As New List(Of String)
        For Each spParam As SqlParameter In aspParams
            ' This check runs before the Try, so its ApplicationException reaches the caller
            ' unwrapped and no connection is ever opened.
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            ' TrimStart removes every leading '@'. For example, parameters @Name and @Inactive
            ' produce the entries [Name] = @Name and [Inactive] = @Inactive.
            lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
        Next

        ' With those two entries the statement is UPDATE [RR_User] SET [Name] = @Name, [Inactive]
        ' = @Inactive WHERE [ID] = @ID. With no parameters the SET list is empty, the server
        ' rejects the statement, and the error arrives as the wrapped ApplicationException.
        Dim strSQL As String = "UPDATE [RR_User] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

        Try

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects themselves are added after @ID. Their
                    ' names already match the placeholders built above, because each entry was
                    ' made from the parameter's own name.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.Update: Error updating record in table ""RR_User"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Same as the standalone full-column Update, but it runs on the caller's connection. That
    ''' connection must already be open, is used without a transaction, and is left open afterwards.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
    ByVal intID As System.Int32, _
    ByVal intHQID As System.Int32, _
    ByVal strNumber As System.String, _
    ByVal intStoreID As System.Int32, _
    ByVal strPassword As System.String, _
    ByVal strName As System.String, _
    ByVal strTelephone As System.String, _
    ByVal strEmailID As System.String, _
    ByVal shtDeleted As System.Int16, _
    ByVal dtLastUpdated As System.DateTime, _
    ByVal intPrivileges As System.Int32, _
    ByVal intInactive As System.Int32)

        Const FIELD_LIST As String = "" _
        & "[HQID] = @HQID, " _
        & "[Number] = @Number, " _
        & "[StoreID] = @StoreID, " _
        & "[Password] = @Password, " _
        & "[Name] = @Name, " _
        & "[Telephone] = @Telephone, " _
        & "[EmailID] = @EmailID, " _
        & "[Deleted] = @Deleted, " _
        & "[LastUpdated] = @LastUpdated, " _
        & "[Privileges] = @Privileges, " _
        & "[Inactive] = @Inactive"

        Dim strSQL As String = "UPDATE [RR_User] SET " & FIELD_LIST & " WHERE [ID] = @ID"

        Try

            ' Disposing the command at the end of Using leaves the caller's connection open for
            ' later calls.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                scCommand.Parameters.Add("@EmailID", SqlDbType.NVarChar).Value = strEmailID
                scCommand.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                scCommand.Parameters.Add("@Inactive", SqlDbType.Int).Value = intInactive
                scCommand.ExecuteNonQuery()
            End Using


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.Update: Error updating record in table ""RR_User"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the standalone parameter-list Update, but it runs on the caller's open connection
    ''' without a transaction. It builds the SET list the same way, so a name without a leading '@'
    ''' throws before any command is created.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
        ByVal intID As System.Int32, _
        ByVal ParamArray aspParams() As SqlParameter)

        Dim lstFields As New List(Of String)
        For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
        Next

        ' For example, a single parameter @Deleted gives UPDATE [RR_User] SET [Deleted] = @Deleted
        ' WHERE [ID] = @ID, and every other column of the row is left as it was.
        Dim strSQL As String = "UPDATE [RR_User] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

        Try

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange places the caller's parameters after @ID. An empty array adds nothing
                ' here, and the empty SET list then fails on the server and is wrapped below.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.Update: Error updating record in table ""RR_User"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' The only Update overload that enlists a transaction, and it always writes all eleven data
    ''' columns. stTransaction must have been started on scConnection and still be pending, and
    ''' commit or rollback stays with the caller.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As System.Int32, _
        ByVal intHQID As System.Int32, _
        ByVal strNumber As System.String, _
        ByVal intStoreID As System.Int32, _
        ByVal strPassword As System.String, _
        ByVal strName As System.String, _
        ByVal strTelephone As System.String, _
        ByVal strEmailID As System.String, _
        ByVal shtDeleted As System.Int16, _
        ByVal dtLastUpdated As System.DateTime, _
        ByVal intPrivileges As System.Int32, _
        ByVal intInactive As System.Int32)

        ' This list matches the one in the other full-column Update methods, so a column change
        ' must be made in each of them and in the matching Parameters.Add calls.
        Const FIELD_LIST As String = "" _
        & "[HQID] = @HQID, " _
        & "[Number] = @Number, " _
        & "[StoreID] = @StoreID, " _
        & "[Password] = @Password, " _
        & "[Name] = @Name, " _
        & "[Telephone] = @Telephone, " _
        & "[EmailID] = @EmailID, " _
        & "[Deleted] = @Deleted, " _
        & "[LastUpdated] = @LastUpdated, " _
        & "[Privileges] = @Privileges, " _
        & "[Inactive] = @Inactive"

        Dim strSQL As String = "UPDATE [RR_User] SET " & FIELD_LIST & " WHERE [ID] = @ID"

        Try

            ' The command is bound to the caller's transaction. Without it SqlClient would refuse
            ' to run on a connection holding a pending local transaction, and the update becomes
            ' permanent only when the caller commits.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Password", SqlDbType.NVarChar).Value = strPassword
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone
                scCommand.Parameters.Add("@EmailID", SqlDbType.NVarChar).Value = strEmailID
                scCommand.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                scCommand.Parameters.Add("@Inactive", SqlDbType.Int).Value = intInactive
                scCommand.ExecuteNonQuery()
            End Using


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' On failure the transaction is left as it was, so the caller decides whether to roll
            ' back after catching this ApplicationException.
            Throw New ApplicationException("clsDbRR_User.Update: Error updating record in table ""RR_User"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
