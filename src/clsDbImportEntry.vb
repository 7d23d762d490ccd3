' Writes, changes and reads rows of the ImportEntry table in SQL Server, with every method
' building one parameterized command. Insert and Update each come in three forms. The first opens
' and closes its own connection from the configured RMS connection string. The second runs on an
' open connection the caller owns. The third also binds the caller's transaction, so its work
' commits or rolls back together with the caller's other statements. Insert overloads without an
' ID read back the new identity on the same connection, and overloads with an ID write the given
' key. Every failure except a thread abort is rethrown as an ApplicationException that names the
' method and keeps the original as its inner exception.
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbImportEntry

#Region " Methods "

  '  INSERT
  ' ********************************************************************************
  '   Insert()
  ' --------------------------------------------------------------------------------
  ' <summary>
  '   Insert a record in the database table "ImportEntry"
  ' </summary>
  ' <returns>
  '   ID value of new row
  ' </returns>
  ' *********************************************************************************
  Friend Overloads Shared Function Insert( _
      ByVal intImportID As Integer, _
      ByVal intItemID As Integer, _
      ByVal dblPrevious As Double, _
      ByVal dblNew As Double, _
      ByVal strField As String, _
      ByVal strAdditionalInfo As String _
    ) As Integer

    ' ID is not in the column list because its value is read back afterwards with SELECT
    ' @@Identity rather than supplied by the caller.
    Const SQL As String = "INSERT INTO [ImportEntry] " & _
                          "([ImportID], " & _
                          "[ItemID], " & _
                          "[Previous], " & _
                          "[New], " & _
                          "[Field], " & _
                          "[AdditionalInfo]) " & _
                          "VALUES " & _
                          "(@ImportID, " & _
                          "@ItemID, " & _
                          "@Previous, " & _
                          "@New, " & _
                          "@Field, " & _
                          "@AdditionalInfo)"
    ' The Try covers opening the connection as well as running the commands, so a bad connection
    ' string or an unreachable server is wrapped the same way as a failed insert.
    Try
      ' Each call gets its own connection. Using disposes it even when a command throws, so an
      ' error never leaves it open.
      Using Connection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        Connection.Open()
        Using cmdCommand As New SqlCommand(SQL, Connection)
          ' A statement running longer than 15 seconds raises a SqlException, which the Catch
          ' below wraps into an ApplicationException.
          cmdCommand.CommandTimeout = 15
          ' Keys are sent as Int and the two Double values as Float, SQL Server's 8-byte floating
          ' type, so Previous and New keep full Double precision.
          cmdCommand.Parameters.Add("@ImportID", SqlDbType.Int).Value = intImportID
          cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          cmdCommand.Parameters.Add("@Previous", SqlDbType.Float).Value = dblPrevious
          cmdCommand.Parameters.Add("@New", SqlDbType.Float).Value = dblNew
          ' NVarChar parameters are given no size, so SqlClient infers one from each string's
          ' length. A Nothing string leaves the parameter value unset instead of DBNull.Value, and
          ' SQL Server then reports the parameter as not supplied, which surfaces as the wrapped
          ' exception.
          cmdCommand.Parameters.Add("@Field", SqlDbType.NVarChar).Value = strField
          cmdCommand.Parameters.Add("@AdditionalInfo", SqlDbType.NVarChar).Value = strAdditionalInfo
          ' The affected-row count is not checked; a failed insert shows up only as an exception.
          cmdCommand.ExecuteNonQuery()
        End Using

        ' @@Identity is tracked per session, so it must be read on the same open connection as the
        ' insert; a fresh connection would not see the new row's identity.
        Using cmdID As New SqlClient.SqlCommand("SELECT @@Identity", Connection)
          cmdID.CommandTimeout = 15
          ' @@Identity comes back as a numeric value that ExecuteScalar returns as a Decimal.
          ' CType narrows it, so an identity of 42 arrives as Decimal 42 and is returned as
          ' Integer 42.
          Insert = CType(cmdID.ExecuteScalar, Integer)
        End Using
        ' Closing here is explicit; the End Using that follows would close the connection anyway.
        Connection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      ' A ThreadAbortException is rethrown as it is, with its stack intact, instead of being
      ' wrapped like the other errors.
      Throw
    Catch ex As Exception
      ' The new message is the method prefix followed by the original message, and the original
      ' exception becomes InnerException, so callers can still inspect the SqlException number or
      ' details.
      Throw New System.ApplicationException("clsDbImportEntry.Insert: Error inserting record to table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Function


  ' ********************************************************************************
  '   Insert()
  ' --------------------------------------------------------------------------------
  ' <summary>
  '   Insert a record in the database table "ImportEntry"
  ' </summary>
  ' *********************************************************************************
  Friend Overloads Shared Sub Insert( _
      ByVal intID As Integer, _
      ByVal intImportID As Integer, _
      ByVal intItemID As Integer, _
      ByVal dblPrevious As Double, _
      ByVal dblNew As Double, _
      ByVal strField As String, _
      ByVal strAdditionalInfo As String _
    )

    ' Unlike the first overload, the key comes from intID and nothing is read back, so the caller
    ' decides the row's ID and a key already in the table makes the insert fail with a wrapped
    ' error.
    Const strSQL As String = "INSERT INTO [ImportEntry] " & _
                             "([ID], " & _
                             "[ImportID], " & _
                             "[ItemID], " & _
                             "[Previous], " & _
                             "[New], " & _
                             "[Field], " & _
                             "[AdditionalInfo]) " & _
                             "VALUES " & _
                             "(@ID, " & _
                             "@ImportID, " & _
                             "@ItemID, " & _
                             "@Previous, " & _
                             "@New, " & _
                             "@Field, " & _
                             "@AdditionalInfo)"
    Try
      ' This connection is private to the call, so the insert runs in its own implicit transaction
      ' and commits as soon as ExecuteNonQuery returns.
      Using Connection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        Connection.Open()
        Using cmdCommand As New SqlCommand(strSQL, Connection)
          cmdCommand.CommandTimeout = 15
          cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          cmdCommand.Parameters.Add("@ImportID", SqlDbType.Int).Value = intImportID
          cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          cmdCommand.Parameters.Add("@Previous", SqlDbType.Float).Value = dblPrevious
          cmdCommand.Parameters.Add("@New", SqlDbType.Float).Value = dblNew
          cmdCommand.Parameters.Add("@Field", SqlDbType.NVarChar).Value = strField
          cmdCommand.Parameters.Add("@AdditionalInfo", SqlDbType.NVarChar).Value = strAdditionalInfo
          cmdCommand.ExecuteNonQuery()
        End Using
        ' The connection is closed before End Using; Dispose would close it too.
        Connection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Insert: Error inserting record to table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Sub


  ''' <summary>
  ''' The caller's connection is used as given. It must already be open, since ExecuteNonQuery on a
  ''' closed connection throws. This method neither opens nor closes it, so the caller owns its
  ''' lifetime. If the connection has a pending local transaction, SqlCommand refuses to run a
  ''' command that is not bound to it, and that error is wrapped below.
  ''' </summary>
  Friend Overloads Shared Function Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal intImportID As Integer, _
      ByVal intItemID As Integer, _
      ByVal dblPrevious As Double, _
      ByVal dblNew As Double, _
      ByVal strField As String, _
      ByVal strAdditionalInfo As String _
    ) As Integer

    ' The text is the same as the first overload's; only where the connection comes from differs.
    Const strSQL As String = "INSERT INTO [ImportEntry] " & _
                             "([ImportID], " & _
                             "[ItemID], " & _
                             "[Previous], " & _
                             "[New], " & _
                             "[Field], " & _
                             "[AdditionalInfo]) " & _
                             "VALUES " & _
                             "(@ImportID, " & _
                             "@ItemID, " & _
                             "@Previous, " & _
                             "@New, " & _
                             "@Field, " & _
                             "@AdditionalInfo)"
    Try
      ' No transaction is passed, so this overload is for connections without an open local
      ' transaction; the transaction overloads cover that case.
      Using cmdCommand As New SqlCommand(strSQL, scConnection)
        cmdCommand.CommandTimeout = 15
        cmdCommand.Parameters.Add("@ImportID", SqlDbType.Int).Value = intImportID
        cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdCommand.Parameters.Add("@Previous", SqlDbType.Float).Value = dblPrevious
        cmdCommand.Parameters.Add("@New", SqlDbType.Float).Value = dblNew
        cmdCommand.Parameters.Add("@Field", SqlDbType.NVarChar).Value = strField
        cmdCommand.Parameters.Add("@AdditionalInfo", SqlDbType.NVarChar).Value = strAdditionalInfo
        cmdCommand.ExecuteNonQuery()
      End Using
      ' Reading @@Identity on the caller's connection right after the insert keeps both statements
      ' in one session, so the identity returned is the one this insert produced, as long as
      ' nothing else runs on the connection in between.
      Using cmdID As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
        cmdID.CommandTimeout = 15
        ' The Decimal from @@Identity is narrowed to Integer, as in the first overload.
        Insert = CType(cmdID.ExecuteScalar, Integer)
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Insert: Error inserting record to table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Function


  ' ********************************************************************************
  '   Insert()
  ' --------------------------------------------------------------------------------
  ' <summary>
  '   Insert a record in the database table "ImportEntry"
  ' </summary>
  ' <param name="scConnection">
  '   SqlConnection object on which command will be executed
  ' </param>
  ' <remarks>
  '   -Connection must be open
  ' </remarks>
  ' *********************************************************************************
  Friend Overloads Shared Sub Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer, _
      ByVal intImportID As Integer, _
      ByVal intItemID As Integer, _
      ByVal dblPrevious As Double, _
      ByVal dblNew As Double, _
      ByVal strField As String, _
      ByVal strAdditionalInfo As String _
    )

    ' The explicit ID column is written as in the second overload, but on the caller's open
    ' connection, which is left open afterwards.
    Const strSQL As String = "INSERT INTO [ImportEntry] " & _
                             "([ID], " & _
                             "[ImportID], " & _
                             "[ItemID], " & _
                             "[Previous], " & _
                             "[New], " & _
                             "[Field], " & _
                             "[AdditionalInfo]) " & _
                             "VALUES " & _
                             "(@ID, " & _
                             "@ImportID, " & _
                             "@ItemID, " & _
                             "@Previous, " & _
                             "@New, " & _
                             "@Field, " & _
                             "@AdditionalInfo)"
    Try
      ' Any error from a closed connection or a pending transaction is raised here and wrapped by
      ' the Catch below.
      Using cmdCommand As New SqlCommand(strSQL, scConnection)
        cmdCommand.CommandTimeout = 15
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdCommand.Parameters.Add("@ImportID", SqlDbType.Int).Value = intImportID
        cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdCommand.Parameters.Add("@Previous", SqlDbType.Float).Value = dblPrevious
        cmdCommand.Parameters.Add("@New", SqlDbType.Float).Value = dblNew
        cmdCommand.Parameters.Add("@Field", SqlDbType.NVarChar).Value = strField
        cmdCommand.Parameters.Add("@AdditionalInfo", SqlDbType.NVarChar).Value = strAdditionalInfo
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Insert: Error inserting record to table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Sub


  ''' <summary>
  ''' Both the insert and the identity read are bound to stTransaction, which must belong to
  ''' scConnection; SqlCommand rejects a transaction that was started on another connection.
  ''' </summary>
  Friend Overloads Shared Function Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intImportID As Integer, _
      ByVal intItemID As Integer, _
      ByVal dblPrevious As Double, _
      ByVal dblNew As Double, _
      ByVal strField As String, _
      ByVal strAdditionalInfo As String _
    ) As Integer

    Const strSQL As String = "INSERT INTO [ImportEntry] " & _
                             "([ImportID], " & _
                             "[ItemID], " & _
                             "[Previous], " & _
                             "[New], " & _
                             "[Field], " & _
                             "[AdditionalInfo]) " & _
                             "VALUES " & _
                             "(@ImportID, " & _
                             "@ItemID, " & _
                             "@Previous, " & _
                             "@New, " & _
                             "@Field, " & _
                             "@AdditionalInfo)"
    Try
      ' Bound to the transaction, the row stays uncommitted until the caller commits. If the
      ' caller rolls back, the row disappears even though its ID has already been returned.
      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.CommandTimeout = 15
        cmdCommand.Parameters.Add("@ImportID", SqlDbType.Int).Value = intImportID
        cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdCommand.Parameters.Add("@Previous", SqlDbType.Float).Value = dblPrevious
        cmdCommand.Parameters.Add("@New", SqlDbType.Float).Value = dblNew
        cmdCommand.Parameters.Add("@Field", SqlDbType.NVarChar).Value = strField
        cmdCommand.Parameters.Add("@AdditionalInfo", SqlDbType.NVarChar).Value = strAdditionalInfo
        cmdCommand.ExecuteNonQuery()
      End Using
      ' The identity query runs inside the same transaction and session, so it sees the
      ' uncommitted row and returns its ID.
      Using cmdID As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        cmdID.CommandTimeout = 15
        ' The same Decimal-to-Integer conversion as the other identity reads.
        Insert = CType(cmdID.ExecuteScalar, Integer)
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Insert: Error inserting record to table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Function


  ' ********************************************************************************
  '   Insert()
  ' --------------------------------------------------------------------------------
  ' <summary>
  '   Insert a record in the database table "ImportEntry"
  ' </summary>
  ' <param name="scConnection">
  '   SqlConnection object on which command will be executed
  ' </param>
  ' <param name="stTransaction">
  '   SqlTransaction object to bind to command object
  ' </param>
  ' <remarks>
  '   -Connection must be open
  ' </remarks>
  ' *********************************************************************************
  Friend Overloads Shared Sub Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer, _
      ByVal intImportID As Integer, _
      ByVal intItemID As Integer, _
      ByVal dblPrevious As Double, _
      ByVal dblNew As Double, _
      ByVal strField As String, _
      ByVal strAdditionalInfo As String _
    )

    ' The key comes from intID, and the statement joins the caller's transaction, so a rollback by
    ' the caller also removes this row.
    Const strSQL As String = "INSERT INTO [ImportEntry] " & _
                             "([ID], " & _
                             "[ImportID], " & _
                             "[ItemID], " & _
                             "[Previous], " & _
                             "[New], " & _
                             "[Field], " & _
                             "[AdditionalInfo]) " & _
                             "VALUES " & _
                             "(@ID, " & _
                             "@ImportID, " & _
                             "@ItemID, " & _
                             "@Previous, " & _
                             "@New, " & _
                             "@Field, " & _
                             "@AdditionalInfo)"
    Try
      ' Binding the command to stTransaction is what keeps this insert inside the caller's unit of
      ' work; without it, the command would be rejected on a connection with a pending
      ' transaction.
      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.CommandTimeout = 15
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdCommand.Parameters.Add("@ImportID", SqlDbType.Int).Value = intImportID
        cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdCommand.Parameters.Add("@Previous", SqlDbType.Float).Value = dblPrevious
        cmdCommand.Parameters.Add("@New", SqlDbType.Float).Value = dblNew
        cmdCommand.Parameters.Add("@Field", SqlDbType.NVarChar).Value = strField
        cmdCommand.Parameters.Add("@AdditionalInfo", SqlDbType.NVarChar).Value = strAdditionalInfo
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Insert: Error inserting record to table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Sub


  '  UPDATE
  ' ********************************************************************************
  '   Update()
  ' --------------------------------------------------------------------------------
  ' <summary>
  '   Update a record in the database table "ImportEntry"
  ' </summary>
  ' *********************************************************************************
  Friend Overloads Shared Sub Update( _
      ByVal intID As Integer, _
      ByVal intImportID As Integer, _
      ByVal intItemID As Integer, _
      ByVal dblPrevious As Double, _
      ByVal dblNew As Double, _
      ByVal strField As String, _
      ByVal strAdditionalInfo As String _
    )

    ' Overwrites all six data columns of the row whose ID matches. If no row has that ID, zero
    ' rows are affected and no error is raised, because the row count is not checked.
    Const SQL As String = "UPDATE [ImportEntry] SET " & _
                          "[ImportID] = @ImportID, " & _
                          "[ItemID] = @ItemID, " & _
                          "[Previous] = @Previous, " & _
                          "[New] = @New, " & _
                          "[Field] = @Field, " & _
                          "[AdditionalInfo] = @AdditionalInfo " & _
                          "WHERE [ID] = @ID"
    Try
      ' As with the first Insert overload, this connection belongs to the call alone, and the
      ' update commits when ExecuteNonQuery returns.
      Using Connection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        Connection.Open()
        Using cmdCommand As New SqlCommand(SQL, Connection)
          cmdCommand.CommandTimeout = 15
          ' @ID is added first only by habit; parameters are bound by name, so their order in the
          ' collection does not matter.
          cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          cmdCommand.Parameters.Add("@ImportID", SqlDbType.Int).Value = intImportID
          cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          cmdCommand.Parameters.Add("@Previous", SqlDbType.Float).Value = dblPrevious
          cmdCommand.Parameters.Add("@New", SqlDbType.Float).Value = dblNew
          cmdCommand.Parameters.Add("@Field", SqlDbType.NVarChar).Value = strField
          cmdCommand.Parameters.Add("@AdditionalInfo", SqlDbType.NVarChar).Value = strAdditionalInfo
          cmdCommand.ExecuteNonQuery()
        End Using
        Connection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Update: Error updating record in table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Sub


  ' ********************************************************************************
  '   Update()
  ' --------------------------------------------------------------------------------
  ' <summary>
  '   Update a record in the database table "ImportEntry"
  ' </summary>
  ' ********************************************************************************
  Friend Overloads Shared Sub Update( _
      ByVal intID As Integer, _
      ByVal ParamArray aspParams() As SqlParameter _
    )

    ' Collects one "[Column] = @Column" clause per supplied parameter, so only the columns the
    ' caller passes are changed.
    Dim listSetValues As New List(Of String)

    Try
      For Each Param As SqlParameter In aspParams
        ' Each parameter name must start with @. This check throws inside the Try, so its
        ' ApplicationException is caught by the general Catch below and wrapped a second time.
        If Not Param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        End If
        ' The column name is the parameter name with its leading @ characters trimmed, so each
        ' name must match a real column. For example @Field becomes "[Field] = @Field".
        listSetValues.Add("[" & Param.ParameterName.TrimStart("@"c) & "] = " & Param.ParameterName)
      Next
      ' With @New and @Field passed, the statement reads UPDATE [ImportEntry] SET [New] = @New,
      ' [Field] = @Field WHERE [ID] = @ID. With no parameters the SET list is empty, the SQL is
      ' invalid, and execution fails with a wrapped error.
      Dim strSQL As String = "UPDATE [ImportEntry] SET " & String.Join(", ", listSetValues.ToArray) & " WHERE [ID] = @ID"

      Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cnConnection.Open()
        Using cmdCommand As New SqlCommand(strSQL, cnConnection)
          cmdCommand.CommandTimeout = 15
          cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' The caller's SqlParameter objects are added to this command. A parameter can belong to
          ' only one SqlParameterCollection at a time, so each call needs objects not already held
          ' by another command.
          cmdCommand.Parameters.AddRange(aspParams)
          cmdCommand.ExecuteNonQuery()
        End Using
        ' The connection is closed explicitly, as in the other self-contained overloads.
        cnConnection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Update: Error updating record in table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Sub


  ' ********************************************************************************
  '   Update()
  ' --------------------------------------------------------------------------------
  ' <summary>
  '   Update a record in the database table "ImportEntry"
  ' </summary>
  ' <param name="scConnection">
  '   SqlConnection object on which command will be executed
  ' </param>
  ' <remarks>
  '   -Connection must be open
  ' </remarks>
  ' ********************************************************************************
  Friend Overloads Shared Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer, _
      ByVal intImportID As Integer, _
      ByVal intItemID As Integer, _
      ByVal dblPrevious As Double, _
      ByVal dblNew As Double, _
      ByVal strField As String, _
      ByVal strAdditionalInfo As String _
    )

    ' The same full-row update as the first Update overload, but on the caller's open connection,
    ' which is left open and is not bound to any transaction.
    Const strSQL As String = "UPDATE [ImportEntry] SET " & _
                             "[ImportID] = @ImportID, " & _
                             "[ItemID] = @ItemID, " & _
                             "[Previous] = @Previous, " & _
                             "[New] = @New, " & _
                             "[Field] = @Field, " & _
                             "[AdditionalInfo] = @AdditionalInfo " & _
                             "WHERE [ID] = @ID"
    Try
      ' If the caller's connection is closed or has a pending local transaction, the command fails
      ' here and the error is wrapped below.
      Using cmdCommand As New SqlCommand(strSQL, scConnection)
        cmdCommand.CommandTimeout = 15
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdCommand.Parameters.Add("@ImportID", SqlDbType.Int).Value = intImportID
        cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdCommand.Parameters.Add("@Previous", SqlDbType.Float).Value = dblPrevious
        cmdCommand.Parameters.Add("@New", SqlDbType.Float).Value = dblNew
        cmdCommand.Parameters.Add("@Field", SqlDbType.NVarChar).Value = strField
        cmdCommand.Parameters.Add("@AdditionalInfo", SqlDbType.NVarChar).Value = strAdditionalInfo
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Update: Error updating record in table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Sub


  ' ********************************************************************************
  '   Update()
  ' --------------------------------------------------------------------------------
  ' <summary>
  '   Update a record in the database table "ImportEntry"
  ' </summary>
  ' ********************************************************************************
  Friend Overloads Shared Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer, _
      ByVal ParamArray aspParams() As SqlParameter _
    )

    ' Builds the SET list from the parameter names exactly as the self-contained ParamArray
    ' overload does, then runs it on the caller's connection.
    Dim listSetValues As New List(Of String)

    Try
      For Each Param As SqlParameter In aspParams
        ' A missing @ is reported before any SQL is sent, and the report is wrapped by the Catch
        ' below like any other error.
        If Not Param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        End If
        listSetValues.Add("[" & Param.ParameterName.TrimStart("@"c) & "] = " & Param.ParameterName)
      Next
      ' An empty aspParams gives an empty SET list and invalid SQL, so at least one parameter is
      ' required.
      Dim strSQL As String = "UPDATE [ImportEntry] SET " & String.Join(", ", listSetValues.ToArray) & " WHERE [ID] = @ID"

      Using cmdCommand As New SqlCommand(strSQL, scConnection)
        cmdCommand.CommandTimeout = 15
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The supplied parameters become part of this command's collection; reusing the same
        ' objects in another command while this one holds them throws.
        cmdCommand.Parameters.AddRange(aspParams)
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Update: Error updating record in table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Sub


  ' ********************************************************************************
  '   Update()
  ' --------------------------------------------------------------------------------
  ' <summary>
  '   Update a record in the database table "ImportEntry"
  ' </summary>
  ' <param name="scConnection">
  '   SqlConnection object on which command will be executed
  ' </param>
  ' <param name="stTransaction">
  '   SqlTransaction object to bind to command object
  ' </param>
  ' <remarks>
  '   -Connection must be open
  ' </remarks>
  ' ********************************************************************************
  Friend Overloads Shared Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer, _
      ByVal intImportID As Integer, _
      ByVal intItemID As Integer, _
      ByVal dblPrevious As Double, _
      ByVal dblNew As Double, _
      ByVal strField As String, _
      ByVal strAdditionalInfo As String _
    )

    ' The same full-row update, bound to the caller's transaction, so the change becomes visible
    ' to other sessions only after the caller commits.
    Const strSQL As String = "UPDATE [ImportEntry] SET " & _
                             "[ImportID] = @ImportID, " & _
                             "[ItemID] = @ItemID, " & _
                             "[Previous] = @Previous, " & _
                             "[New] = @New, " & _
                             "[Field] = @Field, " & _
                             "[AdditionalInfo] = @AdditionalInfo " & _
                             "WHERE [ID] = @ID"
    Try
      ' stTransaction must have been started on scConnection; SqlCommand refuses a mismatched
      ' pair, and the error is wrapped below.
      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.CommandTimeout = 15
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdCommand.Parameters.Add("@ImportID", SqlDbType.Int).Value = intImportID
        cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdCommand.Parameters.Add("@Previous", SqlDbType.Float).Value = dblPrevious
        cmdCommand.Parameters.Add("@New", SqlDbType.Float).Value = dblNew
        cmdCommand.Parameters.Add("@Field", SqlDbType.NVarChar).Value = strField
        cmdCommand.Parameters.Add("@AdditionalInfo", SqlDbType.NVarChar).Value = strAdditionalInfo
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Update: Error updating record in table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Sub


  ' ********************************************************************************
  '   Update()
  ' --------------------------------------------------------------------------------
  ' <summary>
  '   Update a record in the database table "ImportEntry"
  ' </summary>
  ' ********************************************************************************
  Friend Overloads Shared Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer, _
      ByVal ParamArray aspParams() As SqlParameter _
    )

    ' Builds the dynamic SET list as in the other ParamArray overloads, then runs it inside the
    ' caller's transaction.
    Dim listSetValues As New List(Of String)

    Try
      For Each Param As SqlParameter In aspParams
        If Not Param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        End If
        listSetValues.Add("[" & Param.ParameterName.TrimStart("@"c) & "] = " & Param.ParameterName)
      Next
      ' Column names come straight from the parameter names, so @ImportID, for example, updates
      ' [ImportID] inside the caller's transaction.
      Dim strSQL As String = "UPDATE [ImportEntry] SET " & String.Join(", ", listSetValues.ToArray) & " WHERE [ID] = @ID"

      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.CommandTimeout = 15
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's parameters join this command's collection after @ID.
        cmdCommand.Parameters.AddRange(aspParams)
        cmdCommand.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException("clsDbImportEntry.Update: Error updating record in table ""ImportEntry"": " & ex.Message, ex)
    End Try

  End Sub


  '  SELECT
  ' **********************************************************************************
  '   GetDataRow()
  '  ---------------------------------------------------------------------------------
  ' <summary>
  '   Fetch the first row of the table
  ' </summary>
  ' <returns>
  '   clsDrImportEntry instance
  ' </returns>
  ' **********************************************************************************
  Friend Shared Function GetDataRow() As clsDrImportEntry

    ' The query has no WHERE or ORDER BY, so every row is fetched and "first" means whichever row
    ' the server happens to return first, not a fixed order.
    Const SQL As String = "SELECT [ID], " & _
                                 "[ImportID], " & _
                                 "[ItemID], " & _
                                 "[Previous], " & _
                                 "[New], " & _
                                 "[Field], " & _
                                 "[AdditionalInfo], " & _
                                 "[DBTimeStamp] " & _
                          "FROM [ImportEntry]"

    ' drReturn stays Nothing when the table is empty, and Nothing is then returned.
    Dim drReturn As clsDrImportEntry = Nothing

    Try
      Using connection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        ' The connection is opened before Fill, and SqlDataAdapter.Fill leaves an already open
        ' connection open, so the Close below is still needed and Using ends it.
        connection.Open()
        Using Command As New SqlCommand(SQL, connection)
          Command.CommandTimeout = 15
          Using Adapter As New SqlDataAdapter(Command)
            Using dtDataTable As New clsDtImportEntry
              ' Fill loads every row of the table into the clsDtImportEntry instance, although
              ' only one is kept.
              Adapter.Fill(dtDataTable)
              ' The count check avoids indexing Rows(0) on an empty result; an empty table is not
              ' treated as an error.
              If dtDataTable.Rows.Count > 0 Then
                ' Row zero of the filled table is assigned to the clsDrImportEntry result; the
                ' other rows are discarded.
                drReturn = dtDataTable.Rows(0)
              End If
            End Using
          End Using
        End Using
        connection.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Errors from connecting, running the query or filling the table are all wrapped with the
      ' GetDataRow prefix.
      Throw New System.ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
    End Try

    ' The return comes after the Try, so on success it hands back either the first fetched row or
    ' Nothing, and on failure it is never reached.
    Return drReturn

  End Function


#End Region

End Class
