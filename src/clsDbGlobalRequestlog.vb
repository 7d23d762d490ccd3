' Writes rows to the GlobalRequestlog table through parameterized SQL commands. The Insert
' overloads differ only in who owns the connection: one opens its own connection from
' Settings.RmsConnectionString, one runs on an open connection the caller supplies, and one also
' enlists in the caller's transaction. The Update overloads follow the same ownership split. Two
' of them assign all eleven columns from typed arguments, and two build the SET list from whatever
' SqlParameter objects they are given. Every method uses a fifteen-second command timeout and
' wraps failures in an ApplicationException carrying the original as InnerException, except for a
' thread abort, which passes through unchanged.
Partial Friend NotInheritable Class clsDbGlobalRequestlog

  ' Methods
  Friend Overloads Shared Sub Insert(ByVal decRequestID As Decimal, ByVal strRequestType As String, ByVal decVoucherOnlineID As Decimal?, ByVal decRegister As Decimal?, ByVal decStoreID As Decimal?, ByVal decAmount As Decimal?, ByVal decBalance As Decimal?, ByVal decErrorCode As Decimal?, ByVal decItemHQID As Decimal?, ByVal strSerialNumber As String, ByVal dtLastUpdated As Date?)
    ' Opens and closes its own connection, so each call is a separate round trip outside any
    ' caller transaction. The overloads that take a connection let several writes share one. Every
    ' column is supplied: RequestID always gets a value, and each other column gets NULL when its
    ' argument is Nothing or has no value.
    Try
      ' The column list and the VALUES list pair up by position, and each @name needs exactly one
      ' Parameters.Add below. Adding a column means changing both lists and adding a parameter, in
      ' all three Insert overloads alike.
      Const strQuery As String = "INSERT INTO [GlobalRequestlog] ([RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated]) VALUES (@RequestID, @RequestType, @VoucherOnlineID, @Register, @StoreID, @Amount, @Balance, @ErrorCode, @ItemHQID, @SerialNumber, @LastUpdated)"
      ' Using disposes the connection even when ExecuteNonQuery throws, which returns it to the
      ' pool; the explicit Close further down only runs when the insert succeeds.
      Using Connection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        Connection.Open()
        Using Command As New SqlClient.SqlCommand(strQuery, Connection)
          ' A command running longer than fifteen seconds raises a SqlException, which the general
          ' catch below wraps like any other failure.
          Command.CommandTimeout = 15
          ' RequestID is the only argument that is not nullable, so it is bound directly with no
          ' DBNull branch.
          Command.Parameters.Add("@RequestID", SqlDbType.Decimal).Value = decRequestID
          ' A Nothing string is sent as DBNull.Value because SqlClient treats a parameter whose
          ' Value is Nothing as not supplied, and the statement would then fail instead of storing
          ' NULL.
          If (strRequestType Is Nothing) Then
            Command.Parameters.Add("@RequestType", SqlDbType.Char).Value = DBNull.Value
          Else
            Command.Parameters.Add("@RequestType", SqlDbType.Char).Value = strRequestType
          End If
          ' The same pattern repeats for every Nullable argument: HasValue False becomes
          ' DBNull.Value, otherwise the Decimal is bound. For example, decVoucherOnlineID =
          ' Nothing stores NULL, and decVoucherOnlineID = 7 stores 7.
          If (decVoucherOnlineID.HasValue = False) Then
            Command.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = DBNull.Value
          Else
            Command.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = decVoucherOnlineID
          End If
          If (decRegister.HasValue = False) Then
            Command.Parameters.Add("@Register", SqlDbType.Decimal).Value = DBNull.Value
          Else
            Command.Parameters.Add("@Register", SqlDbType.Decimal).Value = decRegister
          End If
          If (decStoreID.HasValue = False) Then
            Command.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = DBNull.Value
          Else
            Command.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = decStoreID
          End If
          If (decAmount.HasValue = False) Then
            ' Amount and Balance are bound as Money rather than Decimal, so their values are
            ' limited to the money type's range and four decimal places when they reach the
            ' server.
            Command.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
          Else
            Command.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
          End If
          If (decBalance.HasValue = False) Then
            Command.Parameters.Add("@Balance", SqlDbType.Money).Value = DBNull.Value
          Else
            Command.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
          End If
          If (decErrorCode.HasValue = False) Then
            Command.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = DBNull.Value
          Else
            Command.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = decErrorCode
          End If
          If (decItemHQID.HasValue = False) Then
            Command.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = DBNull.Value
          Else
            Command.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = decItemHQID
          End If
          If (strSerialNumber Is Nothing) Then
            ' SerialNumber is bound as NVarChar, which carries Unicode text, whereas RequestType
            ' above is bound as Char.
            Command.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            Command.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
          End If
          If (dtLastUpdated.HasValue = False) Then
            ' Bound as DateTime, so the value must fit the SQL datetime range; a Date before that
            ' range fails at execution and is reported through the catch below.
            Command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
          Else
            Command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          End If
          ' The affected-row count returned here is discarded, so callers learn nothing about the
          ' outcome except through an exception.
          Command.ExecuteNonQuery()
        End Using
        Connection.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      ' Rethrown unchanged so a thread abort is not turned into an ApplicationException by the
      ' general catch that follows. The order of the two Catch blocks matters because VB takes the
      ' first one that matches.
      Throw
    Catch ex As Exception
      ' Wrapping keeps the original exception as InnerException and prefixes the method and table
      ' names to its message. For example, a SqlException from a timeout reaches the caller as an
      ' ApplicationException with that SqlException inside.
      Throw New ApplicationException("clsDbGlobalRequestlog.Insert: Error inserting record to table ""GlobalRequestlog"": " & ex.Message, ex)
    End Try
  End Sub

  Friend Overloads Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal decRequestID As Decimal, ByVal strRequestType As String, ByVal decVoucherOnlineID As Decimal?, ByVal decRegister As Decimal?, ByVal decStoreID As Decimal?, ByVal decAmount As Decimal?, ByVal decBalance As Decimal?, ByVal decErrorCode As Decimal?, ByVal decItemHQID As Decimal?, ByVal strSerialNumber As String, ByVal dtLastUpdated As Date?)
    ' Runs on the caller's connection, which must already be open; this method neither opens nor
    ' closes it, so the caller owns its lifetime. SqlClient refuses to run a command without its
    ' Transaction set while the connection has a pending local transaction, so in that case use
    ' the overload that takes stTransaction.
    Try
      Const strQuery As String = "INSERT INTO [GlobalRequestlog] ([RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated]) VALUES (@RequestID, @RequestType, @VoucherOnlineID, @Register, @StoreID, @Amount, @Balance, @ErrorCode, @ItemHQID, @SerialNumber, @LastUpdated)"
      ' Only the command is disposed at End Using; scConnection stays open for the caller's
      ' further calls.
      Using Command As New SqlClient.SqlCommand(strQuery, scConnection)
        Command.CommandTimeout = 15
        Command.Parameters.Add("@RequestID", SqlDbType.Decimal).Value = decRequestID
        If (strRequestType Is Nothing) Then
          Command.Parameters.Add("@RequestType", SqlDbType.Char).Value = DBNull.Value
        Else
          Command.Parameters.Add("@RequestType", SqlDbType.Char).Value = strRequestType
        End If
        If (decVoucherOnlineID.HasValue = False) Then
          Command.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = decVoucherOnlineID
        End If
        If (decRegister.HasValue = False) Then
          Command.Parameters.Add("@Register", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@Register", SqlDbType.Decimal).Value = decRegister
        End If
        If (decStoreID.HasValue = False) Then
          Command.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = decStoreID
        End If
        If (decAmount.HasValue = False) Then
          Command.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
        Else
          Command.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
        End If
        If (decBalance.HasValue = False) Then
          Command.Parameters.Add("@Balance", SqlDbType.Money).Value = DBNull.Value
        Else
          Command.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
        End If
        If (decErrorCode.HasValue = False) Then
          Command.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = decErrorCode
        End If
        If (decItemHQID.HasValue = False) Then
          Command.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = decItemHQID
        End If
        If (strSerialNumber Is Nothing) Then
          Command.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          Command.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
        End If
        If (dtLastUpdated.HasValue = False) Then
          Command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          Command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        End If
        ' A closed scConnection or a wrong one makes this call throw, and that error is wrapped by
        ' the catch below like a database error.
        Command.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbGlobalRequestlog.Insert: Error inserting record to table ""GlobalRequestlog"": " & ex.Message, ex)
    End Try
  End Sub

  Friend Overloads Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal decRequestID As Decimal, ByVal strRequestType As String, ByVal decVoucherOnlineID As Decimal?, ByVal decRegister As Decimal?, ByVal decStoreID As Decimal?, ByVal decAmount As Decimal?, ByVal decBalance As Decimal?, ByVal decErrorCode As Decimal?, ByVal decItemHQID As Decimal?, ByVal strSerialNumber As String, ByVal dtLastUpdated As Date?)
    ' Enlists the insert in stTransaction, so the row becomes permanent only when the caller
    ' commits and is removed if the caller rolls back. scConnection must be the connection that
    ' the transaction was started on.
    Try
      Const strQuery As String = "INSERT INTO [GlobalRequestlog] ([RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated]) VALUES (@RequestID, @RequestType, @VoucherOnlineID, @Register, @StoreID, @Amount, @Balance, @ErrorCode, @ItemHQID, @SerialNumber, @LastUpdated)"
      ' Passing the transaction to the constructor sets Command.Transaction; SqlClient rejects a
      ' transaction that belongs to a different connection.
      Using Command As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
        Command.CommandTimeout = 15
        Command.Parameters.Add("@RequestID", SqlDbType.Decimal).Value = decRequestID
        If (strRequestType Is Nothing) Then
          Command.Parameters.Add("@RequestType", SqlDbType.Char).Value = DBNull.Value
        Else
          Command.Parameters.Add("@RequestType", SqlDbType.Char).Value = strRequestType
        End If
        If (decVoucherOnlineID.HasValue = False) Then
          Command.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = decVoucherOnlineID
        End If
        If (decRegister.HasValue = False) Then
          Command.Parameters.Add("@Register", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@Register", SqlDbType.Decimal).Value = decRegister
        End If
        If (decStoreID.HasValue = False) Then
          Command.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = decStoreID
        End If
        If (decAmount.HasValue = False) Then
          Command.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
        Else
          Command.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
        End If
        If (decBalance.HasValue = False) Then
          Command.Parameters.Add("@Balance", SqlDbType.Money).Value = DBNull.Value
        Else
          Command.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
        End If
        If (decErrorCode.HasValue = False) Then
          Command.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = decErrorCode
        End If
        If (decItemHQID.HasValue = False) Then
          Command.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = decItemHQID
        End If
        If (strSerialNumber Is Nothing) Then
          Command.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          Command.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
        End If
        If (dtLastUpdated.HasValue = False) Then
          Command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          Command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        End If
        ' The insert holds its locks until the caller ends stTransaction, so the caller should
        ' commit or roll back promptly.
        Command.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' A failure here does not roll back stTransaction. The caller decides whether to commit or
      ' roll back after catching the ApplicationException.
      Throw New ApplicationException("clsDbGlobalRequestlog.Insert: Error inserting record to table ""GlobalRequestlog"": " & ex.Message, ex)
    End Try
  End Sub

  Friend Overloads Shared Sub Update(ByVal decRequestID As Decimal, ByVal strRequestType As String, ByVal decVoucherOnlineID As Decimal?, ByVal decRegister As Decimal?, ByVal decStoreID As Decimal?, ByVal decAmount As Decimal?, ByVal decBalance As Decimal?, ByVal decErrorCode As Decimal?, ByVal decItemHQID As Decimal?, ByVal strSerialNumber As String, ByVal dtLastUpdated As Date?)
    ' Uses its own connection, as the first Insert does, but issues an UPDATE that assigns all
    ' eleven columns. A column whose argument is Nothing is therefore overwritten with NULL rather
    ' than left unchanged. To change only some columns, use a ParamArray overload.
    Try
      ' The SET clauses bind to parameters by name, not position, so reordering the Parameters.Add
      ' calls below has no effect. Each @name in this text must still be added exactly once.
      Const strQuery As String = "UPDATE [GlobalRequestlog] SET [RequestID] = @RequestID, [RequestType] = @RequestType, [VoucherOnlineID] = @VoucherOnlineID, [Register] = @Register, [StoreID] = @StoreID, [Amount] = @Amount, [Balance] = @Balance, [ErrorCode] = @ErrorCode, [ItemHQID] = @ItemHQID, [SerialNumber] = @SerialNumber, [LastUpdated] = @LastUpdated"
      Using Connection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        Connection.Open()
        Using Command As New SqlClient.SqlCommand(strQuery, Connection)
          Command.CommandTimeout = 15
          ' RequestID is itself assigned in SET, so the value passed here is written into the
          ' column, not used to pick rows.
          Command.Parameters.Add("@RequestID", SqlDbType.Decimal).Value = decRequestID
          If (strRequestType Is Nothing) Then
            Command.Parameters.Add("@RequestType", SqlDbType.Char).Value = DBNull.Value
          Else
            Command.Parameters.Add("@RequestType", SqlDbType.Char).Value = strRequestType
          End If
          If (decVoucherOnlineID.HasValue = False) Then
            Command.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = DBNull.Value
          Else
            Command.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = decVoucherOnlineID
          End If
          If (decRegister.HasValue = False) Then
            Command.Parameters.Add("@Register", SqlDbType.Decimal).Value = DBNull.Value
          Else
            Command.Parameters.Add("@Register", SqlDbType.Decimal).Value = decRegister
          End If
          If (decStoreID.HasValue = False) Then
            Command.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = DBNull.Value
          Else
            Command.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = decStoreID
          End If
          If (decAmount.HasValue = False) Then
            Command.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
          Else
            Command.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
          End If
          If (decBalance.HasValue = False) Then
            Command.Parameters.Add("@Balance", SqlDbType.Money).Value = DBNull.Value
          Else
            Command.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
          End If
          If (decErrorCode.HasValue = False) Then
            Command.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = DBNull.Value
          Else
            Command.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = decErrorCode
          End If
          If (decItemHQID.HasValue = False) Then
            Command.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = DBNull.Value
          Else
            Command.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = decItemHQID
          End If
          If (strSerialNumber Is Nothing) Then
            Command.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            Command.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
          End If
          If (dtLastUpdated.HasValue = False) Then
            Command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
          Else
            Command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          End If
          ' As with Insert, the count of rows changed is discarded.
          Command.ExecuteNonQuery()
        End Using
        ' Reached only on success; after a failure the Using block still disposes the connection.
        Connection.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Same wrapping as the Insert methods, with "updating" in the message so callers can tell
      ' which operation failed.
      Throw New ApplicationException("clsDbGlobalRequestlog.Update: Error updating record in table ""GlobalRequestlog"": " & ex.Message, ex)
    End Try
  End Sub

  Friend Overloads Shared Sub Update(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)
    ' Collects one "[Column] = @Name" fragment per parameter, in the order the arguments were
    ' passed.
    Dim listFieldNames As New List(Of String)

    ' The name check and the list building sit inside Try, so an ApplicationException for a
    ' missing @ is caught and wrapped again in the Update error message. With no parameters the
    ' SET list is empty and the server rejects the statement, which also surfaces wrapped.
    Try
      ' Build list of field names
      For Each spField As SqlClient.SqlParameter In aspParams
        ' Check if the parameter name starts with "@"
        If (spField.ParameterName.StartsWith("@") = False) Then
          ' Throw an exception is the parameter is not prepended with "@"
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spField.ParameterName)
        End If

        ' Add this field name to the list, stripping the leading "@" and wrapping the field name in brackets
        listFieldNames.Add("[" & spField.ParameterName.TrimStart("@"c) & "] = " & spField.ParameterName)
      Next spField

      ' Build query
      Dim strQuery As String = "UPDATE [GlobalRequestlog] SET " & String.Join(", ", listFieldNames.ToArray) & ""

      ' The connection is opened only after the query text is built, so a bad parameter name fails
      ' before any connection is taken.
      Using Connection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        Connection.Open()
        Using Command As New SqlClient.SqlCommand(strQuery, Connection)
          Command.CommandTimeout = 15
          ' The caller's SqlParameter objects are added themselves, with whatever SqlDbType and
          ' Value the caller set. A Value of Nothing is not mapped to DBNull here, so callers must
          ' pass DBNull.Value to write NULL.
          Command.Parameters.AddRange(aspParams)
          ' Parameter names are also part of the statement text, so every name needs a matching
          ' parameter and a matching column or the server rejects the command.
          Command.ExecuteNonQuery()
        End Using
        Connection.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Both the missing-@ error and any database error reach the caller through this one wrapper.
      Throw New ApplicationException("clsDbGlobalRequestlog.Update: Error updating record in table ""GlobalRequestlog"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Assigns all eleven columns, as the first Update does, but on the caller's already open
  ''' connection, which is left open afterwards. There is no transaction parameter, so this overload
  ''' cannot be used while a transaction is pending on scConnection.
  ''' </summary>
  Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal decRequestID As Decimal, ByVal strRequestType As String, ByVal decVoucherOnlineID As Decimal?, ByVal decRegister As Decimal?, ByVal decStoreID As Decimal?, ByVal decAmount As Decimal?, ByVal decBalance As Decimal?, ByVal decErrorCode As Decimal?, ByVal decItemHQID As Decimal?, ByVal strSerialNumber As String, ByVal dtLastUpdated As Date?)
    Try
      Const strQuery As String = "UPDATE [GlobalRequestlog] SET [RequestID] = @RequestID, [RequestType] = @RequestType, [VoucherOnlineID] = @VoucherOnlineID, [Register] = @Register, [StoreID] = @StoreID, [Amount] = @Amount, [Balance] = @Balance, [ErrorCode] = @ErrorCode, [ItemHQID] = @ItemHQID, [SerialNumber] = @SerialNumber, [LastUpdated] = @LastUpdated"
      ' The command is disposed at End Using; scConnection's state is untouched by success or
      ' failure here.
      Using Command As New SqlClient.SqlCommand(strQuery, scConnection)
        Command.CommandTimeout = 15
        Command.Parameters.Add("@RequestID", SqlDbType.Decimal).Value = decRequestID
        If (strRequestType Is Nothing) Then
          Command.Parameters.Add("@RequestType", SqlDbType.Char).Value = DBNull.Value
        Else
          Command.Parameters.Add("@RequestType", SqlDbType.Char).Value = strRequestType
        End If
        If (decVoucherOnlineID.HasValue = False) Then
          Command.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = decVoucherOnlineID
        End If
        If (decRegister.HasValue = False) Then
          Command.Parameters.Add("@Register", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@Register", SqlDbType.Decimal).Value = decRegister
        End If
        If (decStoreID.HasValue = False) Then
          Command.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = decStoreID
        End If
        If (decAmount.HasValue = False) Then
          Command.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
        Else
          Command.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
        End If
        If (decBalance.HasValue = False) Then
          Command.Parameters.Add("@Balance", SqlDbType.Money).Value = DBNull.Value
        Else
          Command.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
        End If
        If (decErrorCode.HasValue = False) Then
          Command.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = decErrorCode
        End If
        If (decItemHQID.HasValue = False) Then
          Command.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = DBNull.Value
        Else
          Command.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = decItemHQID
        End If
        If (strSerialNumber Is Nothing) Then
          Command.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          Command.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
        End If
        If (dtLastUpdated.HasValue = False) Then
          Command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          Command.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        End If
        ' Nullable arguments have already been mapped to DBNull above, so NULLs reach the table
        ' exactly as in the connection-owning Update.
        Command.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The wrapped message is identical to the connection-owning overloads, so the message alone
      ' does not show which Update ran.
      Throw New ApplicationException("clsDbGlobalRequestlog.Update: Error updating record in table ""GlobalRequestlog"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Combines the caller's open connection with a SET list built from parameter names. Only the
  ''' columns passed change, no transaction can be attached, and scConnection stays open afterwards.
  ''' </summary>
  Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)
    ' Rebuilt on every call. For example, @StoreID alone yields the single fragment "[StoreID] =
    ' @StoreID".
    Dim listFieldNames As New List(Of String)

    Try
      ' Build list of field names
      For Each spField As SqlClient.SqlParameter In aspParams
        ' Check if the parameter name starts with "@"
        If (spField.ParameterName.StartsWith("@") = False) Then
          ' Throw an exception is the parameter is not prepended with "@"
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spField.ParameterName)
        End If

        ' Add this field name to the list, stripping the leading "@" and wrapping the field name in brackets
        listFieldNames.Add("[" & spField.ParameterName.TrimStart("@"c) & "] = " & spField.ParameterName)
      Next spField

      ' Build query
      Dim strQuery As String = "UPDATE [GlobalRequestlog] SET " & String.Join(", ", listFieldNames.ToArray) & ""

      ' No connection is opened here. Building the query before this line means a name without @
      ' fails without touching scConnection.
      Using Command As New SqlClient.SqlCommand(strQuery, scConnection)
        Command.CommandTimeout = 15
        ' As in the other ParamArray overload, the caller's parameters are bound as given, so
        ' their types and any DBNull values must already be set.
        Command.Parameters.AddRange(aspParams)
        ' Runs with the fifteen-second timeout set above; a timeout or a name that matches no
        ' column raises a SqlException, which the catch below wraps.
        Command.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' A thread abort is rethrown unchanged; every other error, including the missing-@ check,
      ' leaves here as an ApplicationException with the original inside.
      Throw New ApplicationException("clsDbGlobalRequestlog.Update: Error updating record in table ""GlobalRequestlog"": " & ex.Message, ex)
    End Try
  End Sub


End Class
