' Writes rows of the PhysicalInventory table through parameterized INSERT and UPDATE statements,
' using overloads that differ in who owns the connection. Overloads with no connection argument
' open their own connection from Settings.RmsConnectionString, and their Using blocks close it.
' Overloads that take a SqlConnection need it already open and leave it open. Overloads that also
' take a SqlTransaction enlist every command they create in that transaction. Insert overloads
' without an ID let the database assign the key, read it back with SELECT @@Identity on the same
' connection and return it. Failures inside the Try blocks are rethrown as ApplicationException,
' with the original kept as the inner exception, except ThreadAbortException, which passes through
' unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPhysicalInventory

#Region " Insert Methods "

    Friend Shared Function Insert(ByVal intStoreID As Int32, ByVal dtOpenTime As Date?, ByVal dtCloseTime As Date?, _
     ByVal intStatus As Int32, ByVal dtLastRefresh As Date?, ByVal strDescription As String, ByVal strCode As String) As Integer

        'create the sql command string
        Dim strSQL As String = "INSERT INTO [PhysicalInventory] " & _
         "([StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], " & _
         "[Description], [Code]) " & _
         "VALUES (@StoreID, @OpenTime, @CloseTime, @Status, @LastRefresh, @Description, @Code)"

        ' The Try also covers creating and opening the connection, so a bad connection string or
        ' an unreachable server surfaces as the same ApplicationException as a failed statement.
        Try
            'create the sql connection
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                'open the connection
                cnDb.Open()
                'create the sql command
                Using cmdInsert As New SqlCommand(strSQL, cnDb)
                    ' This is a 15-second limit, half of the SqlCommand default of 30. A statement
                    ' that runs longer raises a SqlException, which the Catch below wraps like any
                    ' other failure.
                    cmdInsert.CommandTimeout = 15
                    'add params
                    cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' For a Date? argument, Is Nothing is true exactly when HasValue is False.
                    ' DBNull.Value is required here because SqlClient treats a parameter whose
                    ' Value is Nothing as not supplied, so the command would fail instead of
                    ' storing NULL. Every nullable date in this file follows this pattern.
                    If dtOpenTime Is Nothing Then
                        cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        ' Assigning the Date? to the Object-typed Value stores the underlying
                        ' Date. A date outside the SQL DateTime range, such as Date.MinValue, is
                        ' accepted at this point and rejected only when the command executes.
                        cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = dtOpenTime
                    End If
                    If dtCloseTime Is Nothing Then
                        cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = dtCloseTime
                    End If
                    cmdInsert.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    If dtLastRefresh Is Nothing Then
                        cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = dtLastRefresh
                    End If
                    ' The strings get no Nothing-to-DBNull mapping like the dates do, so callers
                    ' must pass a real string; an empty string is stored as empty text, not NULL.
                    ' No size is given, so SqlClient sizes the parameter from the length of the
                    ' value.
                    cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                    'execute the query
                    cmdInsert.ExecuteNonQuery()

                End Using

                'create the sql command
                Using cmdIdentity As New SqlCommand("SELECT @@Identity", cnDb)
                    ' SELECT @@Identity returns a numeric value that arrives as Decimal, and CInt
                    ' converts it, so 1042D becomes 1042. If no identity was generated on the
                    ' connection, the result is DBNull and CInt throws InvalidCastException, which
                    ' is wrapped below. A value above Int32.MaxValue raises OverflowException.
                    cmdIdentity.CommandTimeout = 15
                    'get the new id
                    Insert = CInt(cmdIdentity.ExecuteScalar)
                End Using

                'close the connection
                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' This clause must come before the general Exception clause, which would otherwise
            ' catch the abort and wrap it in ApplicationException. A bare Throw keeps the original
            ' stack trace.
            Throw
        Catch ex As Exception
            'raise an error to the parent
            Throw New ApplicationException("clsDbPhysicalInventory.Insert: Error inserting record to table ""PhysicalInventory"": " & _
             ex.Message, ex)
        End Try

    End Function

    Friend Shared Sub Insert(ByVal intID As Int32, ByVal intStoreID As Int32, ByVal dtOpenTime As Date?, ByVal dtCloseTime As Date?, _
      ByVal intStatus As Int32, ByVal dtLastRefresh As Date?, ByVal strDescription As String, ByVal strCode As String)

        'create the sql command string
        Dim strSQL As String = "INSERT INTO [PhysicalInventory] " & _
          "([ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], " & _
          "[Description], [Code]) " & _
          "VALUES (@ID, @StoreID, @OpenTime, @CloseTime, @Status, @LastRefresh, @Description, @Code)"

        ' Each call uses its own connection with no transaction, so every statement commits on its
        ' own. Two calls are not atomic together; the transaction overloads cover that case.
        Try
            'create the sql connection
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                'open the connection
                cnDb.Open()
                'create the sql command
                Using cmdInsert As New SqlCommand(strSQL, cnDb)
                    cmdInsert.CommandTimeout = 15
                    'add params
                    cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    If dtOpenTime Is Nothing Then
                        cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = dtOpenTime
                    End If
                    If dtCloseTime Is Nothing Then
                        cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = dtCloseTime
                    End If
                    cmdInsert.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    If dtLastRefresh Is Nothing Then
                        cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = dtLastRefresh
                    End If
                    cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                    'execute the query
                    cmdInsert.ExecuteNonQuery()

                End Using

                'close the connection
                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'raise an error to the parent
            Throw New ApplicationException("clsDbPhysicalInventory.Insert: Error inserting record to table ""PhysicalInventory"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the caller's connection, which must already be open. The method neither opens nor
    ''' closes it, so a caller can run several statements on one connection. If that connection has
    ''' a pending local transaction, use the SqlTransaction overload, because SqlClient rejects
    ''' commands that do not carry the transaction.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intStoreID As Int32, _
     ByVal dtOpenTime As Date?, ByVal dtCloseTime As Date?, ByVal intStatus As Int32, ByVal dtLastRefresh As Date?, _
     ByVal strDescription As String, ByVal strCode As String) As Integer

        'create the sql command string
        Dim strSQL As String = "INSERT INTO [PhysicalInventory] " & _
         "([StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], " & _
         "[Description], [Code]) " & _
         "VALUES (@StoreID, @OpenTime, @CloseTime, @Status, @LastRefresh, @Description, @Code)"

        ' There is no Finally, and the connection belongs to the caller. After a failure it is
        ' left in whatever state the failed command produced, and the caller decides whether to
        ' keep using or close it.
        Try
            'create the sql command
            Using cmdInsert As New SqlCommand(strSQL, scConnection)
                cmdInsert.CommandTimeout = 15
                'add params
                cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                If dtOpenTime Is Nothing Then
                    cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = dtOpenTime
                End If
                If dtCloseTime Is Nothing Then
                    cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = dtCloseTime
                End If
                cmdInsert.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                If dtLastRefresh Is Nothing Then
                    cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = dtLastRefresh
                End If
                cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                'execute the query
                cmdInsert.ExecuteNonQuery()

            End Using

            'create the sql command
            Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection)
                ' The identity is read straight after the insert on the same connection. The value
                ' returned is therefore the one generated by this insert, and the same DBNull and
                ' overflow rules as the self-connecting overload apply.
                cmdIdentity.CommandTimeout = 15
                'get the new id
                Insert = CInt(cmdIdentity.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'raise an error to the parent
            Throw New ApplicationException("clsDbPhysicalInventory.Insert: Error inserting record to table ""PhysicalInventory"": " & _
             ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with an explicit ID on the caller's open connection and returns nothing. The
    ''' mapping of nulls and strings matches the other Insert overloads.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Int32, _
     ByVal intStoreID As Int32, ByVal dtOpenTime As Date?, ByVal dtCloseTime As Date?, _
     ByVal intStatus As Int32, ByVal dtLastRefresh As Date?, ByVal strDescription As String, ByVal strCode As String)

        'create the sql command string
        Dim strSQL As String = "INSERT INTO [PhysicalInventory] " & _
          "([ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], " & _
          "[Description], [Code]) " & _
          "VALUES (@ID, @StoreID, @OpenTime, @CloseTime, @Status, @LastRefresh, @Description, @Code)"

        Try
            'create the sql command
            Using cmdInsert As New SqlCommand(strSQL, scConnection)
                cmdInsert.CommandTimeout = 15
                'add params
                cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                If dtOpenTime Is Nothing Then
                    cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = dtOpenTime
                End If
                If dtCloseTime Is Nothing Then
                    cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = dtCloseTime
                End If
                cmdInsert.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                If dtLastRefresh Is Nothing Then
                    cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = dtLastRefresh
                End If
                cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                'execute the query
                cmdInsert.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'raise an error to the parent
            Throw New ApplicationException("clsDbPhysicalInventory.Insert: Error inserting record to table ""PhysicalInventory"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Both commands receive stTransaction. While a SqlConnection has an open local transaction,
    ''' SqlClient throws InvalidOperationException for any command on it whose Transaction is not
    ''' set. If the caller later rolls back, the row disappears, even though its ID has already been
    ''' returned.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal intStoreID As Int32, ByVal dtOpenTime As Date?, ByVal dtCloseTime As Date?, ByVal intStatus As Int32, _
     ByVal dtLastRefresh As Date?, ByVal strDescription As String, ByVal strCode As String) As Integer

        'create the sql command string
        Dim strSQL As String = "INSERT INTO [PhysicalInventory] " & _
         "([StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], " & _
         "[Description], [Code]) " & _
         "VALUES (@StoreID, @OpenTime, @CloseTime, @Status, @LastRefresh, @Description, @Code)"

        Try
            'create the sql command
            Using cmdInsert As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdInsert.CommandTimeout = 15
                'add params
                cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                If dtOpenTime Is Nothing Then
                    cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = dtOpenTime
                End If
                If dtCloseTime Is Nothing Then
                    cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = dtCloseTime
                End If
                cmdInsert.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                If dtLastRefresh Is Nothing Then
                    cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = dtLastRefresh
                End If
                cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                'execute the query
                cmdInsert.ExecuteNonQuery()

            End Using

            'create the sql command
            Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity query must be enlisted in the same transaction as the insert.
                ' Otherwise it is rejected on a connection that has a pending transaction.
                cmdIdentity.CommandTimeout = 15
                'get the new id
                Insert = CInt(cmdIdentity.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Nothing is rolled back here. The caller owns stTransaction and must decide whether
            ' to commit or roll back after catching the ApplicationException.
            Throw
        Catch ex As Exception
            'raise an error to the parent
            Throw New ApplicationException("clsDbPhysicalInventory.Insert: Error inserting record to table ""PhysicalInventory"": " & _
             ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Explicit-ID insert inside the caller's transaction. Only the insert command is created, so
    ''' only that command needs the transaction.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal intID As Int32, _
     ByVal intStoreID As Int32, ByVal dtOpenTime As Date?, ByVal dtCloseTime As Date?, _
     ByVal intStatus As Int32, ByVal dtLastRefresh As Date?, ByVal strDescription As String, ByVal strCode As String)

        'create the sql command string
        Dim strSQL As String = "INSERT INTO [PhysicalInventory] " & _
          "([ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], " & _
          "[Description], [Code]) " & _
          "VALUES (@ID, @StoreID, @OpenTime, @CloseTime, @Status, @LastRefresh, @Description, @Code)"

        Try
            'create the sql command
            Using cmdInsert As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdInsert.CommandTimeout = 15
                'add params
                cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                If dtOpenTime Is Nothing Then
                    cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = dtOpenTime
                End If
                If dtCloseTime Is Nothing Then
                    cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = dtCloseTime
                End If
                cmdInsert.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                If dtLastRefresh Is Nothing Then
                    cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = dtLastRefresh
                End If
                cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                'execute the query
                cmdInsert.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'raise an error to the parent
            Throw New ApplicationException("clsDbPhysicalInventory.Insert: Error inserting record to table ""PhysicalInventory"": " & _
             ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Update Methods"

    ''' <summary>
    ''' Overwrites all seven non-key columns of the row whose ID matches. Callers must pass the
    ''' current values of fields they do not mean to change, and a Nothing date clears its column to
    ''' NULL. The row count from ExecuteNonQuery is discarded, so an ID that matches no row
    ''' completes without error.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Int32, ByVal intStoreID As Int32, ByVal dtOpenTime As Date?, _
     ByVal dtCloseTime As Date?, ByVal intStatus As Int32, ByVal dtLastRefresh As Date?, _
     ByVal strDescription As String, ByVal strCode As String)

        'create the sql command string
        Dim strSQL As String = "UPDATE [PhysicalInventory] SET " & _
         "[StoreID] = @StoreID, [OpenTime] = @OpenTime, [CloseTime] = @CloseTime, " & _
         "[Status] = @Status, [LastRefresh] = @LastRefresh, [Description] = @Description, " & _
         "[Code] = @Code " & _
         "WHERE [ID] = @ID"

        Try
            'create the sql connection
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                'open the connection
                cnDb.Open()
                'create the sql command
                Using cmdUpdate As New SqlCommand(strSQL, cnDb)
                    cmdUpdate.CommandTimeout = 15
                    'add params
                    cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    If dtOpenTime Is Nothing Then
                        cmdUpdate.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = dtOpenTime
                    End If
                    If dtCloseTime Is Nothing Then
                        cmdUpdate.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = dtCloseTime
                    End If
                    cmdUpdate.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    If dtLastRefresh Is Nothing Then
                        cmdUpdate.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = dtLastRefresh
                    End If
                    cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmdUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                    'execute the query
                    cmdUpdate.ExecuteNonQuery()

                End Using

                'close the connection
                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'raise an error to the parent
            Throw New ApplicationException("clsDbPhysicalInventory.Update: Error updating record in table ""PhysicalInventory"": " & _
             ex.Message, ex)
        End Try

    End Sub

    Friend Shared Sub Update(ByVal intID As Int32, ByVal ParamArray aspParams() As SqlParameter)

        'create the list to store the columns in
        Dim alColumns As New System.Collections.Generic.List(Of String)

        ' This loop runs before the Try, so the name check throws its own ApplicationException
        ' without the Update prefix, and it does so before any connection is opened. TrimStart
        ' removes every leading '@' when forming the bracketed column name.
        For Each spParam As SqlParameter In aspParams
            'ensure the parameter name is not missing its leading '@' character
            If Not spParam.ParameterName.StartsWith("@") Then
                ' Each name is used both as a SQL placeholder and, once trimmed, as a column name.
                ' A name without '@' would not be a valid placeholder in the generated text.
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            'add the column to the list
            alColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
        Next spParam

        'create the sql command string
        Dim strSQL As String = "UPDATE [PhysicalInventory] SET " & _
         String.Join(", ", alColumns.ToArray()) & _
         " WHERE [ID] = @ID"

        ' With no parameters, alColumns is empty and the statement reads "SET  WHERE", which SQL
        ' Server rejects on execute. That failure surfaces as the wrapped ApplicationException.
        Try
            'create the sql connection
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened only after the SQL text is built and validated, so a
                ' badly named parameter never costs a connection.
                cnDb.Open()
                'create the sql command
                Using cmdUpdate As New SqlCommand(strSQL, cnDb)
                    cmdUpdate.CommandTimeout = 15
                    'add params
                    cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange adds the caller's own SqlParameter objects, not copies. SqlClient
                    ' throws ArgumentException if a parameter already belongs to another command's
                    ' collection, so pass parameter objects that are not in use elsewhere. Set a
                    ' Value of DBNull.Value on any parameter that should store NULL.
                    cmdUpdate.Parameters.AddRange(aspParams)

                    'execute the query
                    cmdUpdate.ExecuteNonQuery()

                End Using

                'close the connection
                cnDb.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'raise an error to the parent
            Throw New ApplicationException("clsDbPhysicalInventory.Update: Error updating record in table ""PhysicalInventory"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full update on the caller's open connection, which is neither opened nor closed here. There
    ''' is no transaction argument, so this overload cannot be used on a connection that has a
    ''' pending local transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal intID As Int32, ByVal intStoreID As Int32, ByVal dtOpenTime As Date?, ByVal dtCloseTime As Date?, _
     ByVal intStatus As Int32, ByVal dtLastRefresh As Date?, ByVal strDescription As String, ByVal strCode As String)

        'create the sql command string
        Dim strSQL As String = "UPDATE [PhysicalInventory] SET " & _
         "[StoreID] = @StoreID, [OpenTime] = @OpenTime, [CloseTime] = @CloseTime, " & _
         "[Status] = @Status, [LastRefresh] = @LastRefresh, [Description] = @Description, " & _
         "[Code] = @Code " & _
         "WHERE [ID] = @ID"

        Try
            'create the sql command
            Using cmdUpdate As New SqlCommand(strSQL, scConnection)
                cmdUpdate.CommandTimeout = 15
                'add params
                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                If dtOpenTime Is Nothing Then
                    cmdUpdate.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdUpdate.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = dtOpenTime
                End If
                If dtCloseTime Is Nothing Then
                    cmdUpdate.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdUpdate.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = dtCloseTime
                End If
                cmdUpdate.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                If dtLastRefresh Is Nothing Then
                    cmdUpdate.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    cmdUpdate.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = dtLastRefresh
                End If
                cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                'execute the query
                cmdUpdate.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'raise an error to the parent
            Throw New ApplicationException("clsDbPhysicalInventory.Update: Error updating record in table ""PhysicalInventory"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Partial update on the caller's open connection. It builds the same name-derived SET clause
    ''' as the self-connecting overload and applies the same rules for empty and badly named
    ''' parameters.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal intID As Int32, ByVal ParamArray aspParams() As SqlParameter)

        'create the list to store the columns in
        Dim alColumns As New System.Collections.Generic.List(Of String)

        ' The validation and SQL building happen before any command exists. A bad name therefore
        ' leaves the caller's connection untouched.
        For Each spParam As SqlParameter In aspParams
            'ensure the parameter name is not missing its leading '@' character
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            'add the column to the list
            alColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
        Next spParam

        'create the sql command string
        Dim strSQL As String = "UPDATE [PhysicalInventory] SET " & _
         String.Join(", ", alColumns.ToArray()) & _
         " WHERE [ID] = @ID"

        Try
            'create the sql command
            Using cmdUpdate As New SqlCommand(strSQL, scConnection)
                ' The same 15-second limit as every other command in this class.
                cmdUpdate.CommandTimeout = 15
                'add params
                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The @ID parameter is added first. The caller's parameters follow and are matched
                ' by name, so their order does not matter.
                cmdUpdate.Parameters.AddRange(aspParams)

                'execute the query
                cmdUpdate.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' After a failure the caller's connection is left open and still belongs to the
            ' caller.
            Throw
        Catch ex As Exception
            'raise an error to the parent
            Throw New ApplicationException("clsDbPhysicalInventory.Update: Error updating record in table ""PhysicalInventory"": " & _
             ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
