' Writes rows to the ItemClassComponent table through parameterized INSERT and UPDATE commands.
' Every operation comes in three connection modes: it opens and disposes its own connection from
' Settings.RmsConnectionString, it runs on an open connection supplied by the caller, or it runs
' on that connection inside the caller's transaction. Inserts either let the database assign the
' ID and read it back with SELECT @@Identity on the same connection, or they write an ID given by
' the caller. Updates either overwrite all eight data columns or build the SET clause from the
' names of the SqlParameters passed in. Every overload is Shared and keeps no state between calls,
' and each one wraps failures in ApplicationException except ThreadAbortException.
Partial Friend NotInheritable Class clsDbItemClassComponent

#Region "Database CRUD Operations"

  ''' <summary>
  ''' Inserts a record into the ItemClassComponent table
  ''' </summary>
  ''' <returns>The ID of the new record</returns>
  Friend Shared Function Insert( _
    ByVal intItemClassID As Integer, _
    ByVal intItemID As Integer, _
    ByVal dblQuantity As Double, _
    ByVal strDetail1 As String, _
    ByVal strDetail2 As String, _
    ByVal strDetail3 As String, _
    ByVal dtLastUpdated As DateTime, _
    ByVal decPrice As Decimal) _
  As Integer

    ' The column list leaves out ID so the database supplies it. Each @name here has to match a
    ' name added to Parameters below, or the server reports that parameter as not supplied.
    Const SQL_INSERT As String = "INSERT INTO [ItemClassComponent] " & _
      "([ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [Price]) " & _
      "VALUES (@ItemClassID, @ItemID, @Quantity, @Detail1, @Detail2, @Detail3, @LastUpdated, @Price)"

    ' Declared outside the Try so that the Return after End Try can see the value read back from
    ' the database.
    Dim intNewId As Integer

    Try

      ' The Using disposes this private connection on every exit, including when ExecuteNonQuery
      ' throws, so a failed insert does not leave the connection open.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        ' Execute INSERT command

        Using scCommand As New SqlClient.SqlCommand(SQL_INSERT, scConnection)
          ' The timeout is in seconds, half of SqlCommand's default of 30. A timeout surfaces as a
          ' SqlException, which the general Catch below wraps.
          scCommand.CommandTimeout = 15

          scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
          scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
          ' A Nothing string leaves the parameter with no value, which SqlClient reports as not
          ' supplied. The command then fails and arrives at the caller wrapped in
          ' ApplicationException.
          scCommand.Parameters.Add("@Detail1", SqlDbType.NVarChar).Value = strDetail1
          scCommand.Parameters.Add("@Detail2", SqlDbType.NVarChar).Value = strDetail2
          scCommand.Parameters.Add("@Detail3", SqlDbType.NVarChar).Value = strDetail3
          ' SqlDbType.DateTime cannot hold values earlier than SQL datetime's minimum, for example
          ' DateTime.MinValue, so such a value fails the insert.
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          ' Money keeps four decimal places, so a Decimal with more places is not stored exactly
          ' as passed.
          scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
          scCommand.ExecuteNonQuery()
        End Using

        ' Execute SELECT command

        Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
          scCommand.CommandTimeout = 15

          ' @@Identity returns the last identity value on this connection, which is why the SELECT
          ' reuses the same open connection right after the insert. SQL returns a numeric, so a
          ' result of 42 arrives as Decimal 42 and converts implicitly to Integer 42 on
          ' assignment.
          intNewId = scCommand.ExecuteScalar
        End Using

        ' This closes the connection before the Using disposes it. Anything added after this line
        ' and still inside the Using would need the connection reopened.
        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' This case sits before the general Catch so that a thread abort keeps its own type and
      ' stack trace and is not wrapped as a database error.
      Throw

    Catch ex As Exception
      ' The original message is appended to the prefix and the exception is kept as
      ' InnerException, so callers can still inspect a SqlException's error number.
      Throw New ApplicationException( _
          "clsDbItemClassComponent.Insert: Error inserting record to table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

    ' Reached only when both commands succeeded, because every failure path above throws.
    Return intNewId

  End Function


  ''' <summary>
  ''' Inserts a record into the ItemClassComponent table
  ''' </summary>
  Friend Shared Sub Insert( _
    ByVal intID As Integer, _
    ByVal intItemClassID As Integer, _
    ByVal intItemID As Integer, _
    ByVal dblQuantity As Double, _
    ByVal strDetail1 As String, _
    ByVal strDetail2 As String, _
    ByVal strDetail3 As String, _
    ByVal dtLastUpdated As DateTime, _
    ByVal decPrice As Decimal)

    ' The caller supplies the ID column and nothing is read back. If a unique key already holds
    ' that ID, the insert fails and the caller receives ApplicationException.
    Const SQL_INSERT As String = "INSERT INTO [ItemClassComponent] " & _
      "([ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [Price]) " & _
      "VALUES (@ID, @ItemClassID, @ItemID, @Quantity, @Detail1, @Detail2, @Detail3, @LastUpdated, @Price)"

    Try

      ' Lifetime matches the ID-returning overload: opened here, closed and disposed before the
      ' method returns.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        ' Execute INSERT command

        Using scCommand As New SqlClient.SqlCommand(SQL_INSERT, scConnection)
          scCommand.CommandTimeout = 15

          ' @ID is bound as Int, like the other key columns, and has to fit the ID column's type.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
          scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
          scCommand.Parameters.Add("@Detail1", SqlDbType.NVarChar).Value = strDetail1
          scCommand.Parameters.Add("@Detail2", SqlDbType.NVarChar).Value = strDetail2
          scCommand.Parameters.Add("@Detail3", SqlDbType.NVarChar).Value = strDetail3
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
          scCommand.ExecuteNonQuery()
        End Using

        ' Connection is closed on success. On failure the Using still disposes it before the Catch
        ' runs.
        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      ' Failures from this overload carry the same message prefix as the other Insert overloads,
      ' so the text alone does not show which overload failed.
      Throw New ApplicationException( _
          "clsDbItemClassComponent.Insert: Error inserting record to table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

  End Sub


  ''' <summary>
  ''' Inserts a record into the ItemClassComponent table
  ''' </summary>
  ''' <returns>The ID of the new record</returns>
  Friend Shared Function Insert( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal intItemClassID As Integer, _
    ByVal intItemID As Integer, _
    ByVal dblQuantity As Double, _
    ByVal strDetail1 As String, _
    ByVal strDetail2 As String, _
    ByVal strDetail3 As String, _
    ByVal dtLastUpdated As DateTime, _
    ByVal decPrice As Decimal) _
  As Integer

    ' The caller owns scConnection: it has to be open already, and this method neither opens,
    ' closes nor disposes it.
    Const SQL_INSERT As String = "INSERT INTO [ItemClassComponent] " & _
      "([ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [Price]) " & _
      "VALUES (@ItemClassID, @ItemID, @Quantity, @Detail1, @Detail2, @Detail3, @LastUpdated, @Price)"

    ' Declared outside the Try so the value read inside is available to the Return.
    Dim intNewId As Integer

    Try

      ' Execute INSERT command

      Using scCommand As New SqlClient.SqlCommand(SQL_INSERT, scConnection)
        ' Only the commands are disposed here. The caller's connection remains open for the
        ' caller's next commands.
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
        scCommand.Parameters.Add("@Detail1", SqlDbType.NVarChar).Value = strDetail1
        scCommand.Parameters.Add("@Detail2", SqlDbType.NVarChar).Value = strDetail2
        scCommand.Parameters.Add("@Detail3", SqlDbType.NVarChar).Value = strDetail3
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        scCommand.ExecuteNonQuery()
      End Using

      ' Execute SELECT command

      Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
        scCommand.CommandTimeout = 15

        ' Runs on the caller's connection straight after the insert, so @@Identity refers to this
        ' row and not to one from an earlier command on that connection.
        intNewId = scCommand.ExecuteScalar
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      ' If the connection was closed, ExecuteNonQuery's InvalidOperationException is wrapped here
      ' with the same prefix as database errors.
      Throw New ApplicationException( _
          "clsDbItemClassComponent.Insert: Error inserting record to table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

    ' Returned only after both the insert and the identity read have succeeded.
    Return intNewId

  End Function


  ''' <summary>
  ''' Inserts a record into the ItemClassComponent table
  ''' </summary>
  Friend Shared Sub Insert( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal intID As Integer, _
    ByVal intItemClassID As Integer, _
    ByVal intItemID As Integer, _
    ByVal dblQuantity As Double, _
    ByVal strDetail1 As String, _
    ByVal strDetail2 As String, _
    ByVal strDetail3 As String, _
    ByVal dtLastUpdated As DateTime, _
    ByVal decPrice As Decimal)

    ' Explicit-ID variant on a caller-owned open connection. No SELECT follows because the caller
    ' already knows the ID.
    Const SQL_INSERT As String = "INSERT INTO [ItemClassComponent] " & _
      "([ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [Price]) " & _
      "VALUES (@ID, @ItemClassID, @ItemID, @Quantity, @Detail1, @Detail2, @Detail3, @LastUpdated, @Price)"

    ' The caller's connection stays open whether the insert succeeds or fails.
    Try

      ' Execute INSERT command

      Using scCommand As New SqlClient.SqlCommand(SQL_INSERT, scConnection)
        scCommand.CommandTimeout = 15

        ' The ID is bound first, but order does not matter: SqlClient matches parameters to the
        ' SQL text by name.
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
        scCommand.Parameters.Add("@Detail1", SqlDbType.NVarChar).Value = strDetail1
        scCommand.Parameters.Add("@Detail2", SqlDbType.NVarChar).Value = strDetail2
        scCommand.Parameters.Add("@Detail3", SqlDbType.NVarChar).Value = strDetail3
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        scCommand.ExecuteNonQuery()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      ' Wrapping the error does not close or roll back anything on the caller's connection. The
      ' caller decides what happens next.
      Throw New ApplicationException( _
          "clsDbItemClassComponent.Insert: Error inserting record to table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

  End Sub


  ''' <summary>
  ''' Inserts a record into the ItemClassComponent table
  ''' </summary>
  ''' <returns>The ID of the new record</returns>
  Friend Shared Function Insert( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal intItemClassID As Integer, _
    ByVal intItemID As Integer, _
    ByVal dblQuantity As Double, _
    ByVal strDetail1 As String, _
    ByVal strDetail2 As String, _
    ByVal strDetail3 As String, _
    ByVal dtLastUpdated As DateTime, _
    ByVal decPrice As Decimal) _
  As Integer

    ' Same statement as the other identity inserts. Here it is enlisted in the caller's
    ' transaction so it commits or rolls back together with the caller's other work.
    Const SQL_INSERT As String = "INSERT INTO [ItemClassComponent] " & _
      "([ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [Price]) " & _
      "VALUES (@ItemClassID, @ItemID, @Quantity, @Detail1, @Detail2, @Detail3, @LastUpdated, @Price)"

    ' Holds the ID generated inside the transaction until the method returns.
    Dim intNewId As Integer

    Try

      ' Execute INSERT command

      Using scCommand As New SqlClient.SqlCommand(SQL_INSERT, scConnection, stTransaction)
        ' While the connection has a pending local transaction, SqlClient refuses to run a command
        ' that is not given that transaction. That is why both commands here pass stTransaction.
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
        scCommand.Parameters.Add("@Detail1", SqlDbType.NVarChar).Value = strDetail1
        scCommand.Parameters.Add("@Detail2", SqlDbType.NVarChar).Value = strDetail2
        scCommand.Parameters.Add("@Detail3", SqlDbType.NVarChar).Value = strDetail3
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        scCommand.ExecuteNonQuery()
      End Using

      ' Execute SELECT command

      Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        ' The identity SELECT also has to carry the transaction, or it would fail on the same busy
        ' connection.
        scCommand.CommandTimeout = 15

        ' If the caller later rolls back, the ID returned here points to a row that no longer
        ' exists.
        intNewId = scCommand.ExecuteScalar
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Rethrown unchanged, and nothing is rolled back here: ending the transaction stays with the
      ' caller.
      Throw

    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbItemClassComponent.Insert: Error inserting record to table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

    ' Valid only as long as the caller commits the transaction.
    Return intNewId

  End Function


  ''' <summary>
  ''' Inserts a record into the ItemClassComponent table
  ''' </summary>
  Friend Shared Sub Insert( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal intID As Integer, _
    ByVal intItemClassID As Integer, _
    ByVal intItemID As Integer, _
    ByVal dblQuantity As Double, _
    ByVal strDetail1 As String, _
    ByVal strDetail2 As String, _
    ByVal strDetail3 As String, _
    ByVal dtLastUpdated As DateTime, _
    ByVal decPrice As Decimal)

    ' Explicit-ID insert inside the caller's transaction. A rollback by the caller removes the row
    ' again.
    Const SQL_INSERT As String = "INSERT INTO [ItemClassComponent] " & _
      "([ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [Price]) " & _
      "VALUES (@ID, @ItemClassID, @ItemID, @Quantity, @Detail1, @Detail2, @Detail3, @LastUpdated, @Price)"

    Try

      ' Execute INSERT command

      Using scCommand As New SqlClient.SqlCommand(SQL_INSERT, scConnection, stTransaction)
        ' The command is bound to the transaction passed in, which has to belong to scConnection.
        scCommand.CommandTimeout = 15

        ' The caller-chosen ID is written as given and is not checked here.
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
        scCommand.Parameters.Add("@Detail1", SqlDbType.NVarChar).Value = strDetail1
        scCommand.Parameters.Add("@Detail2", SqlDbType.NVarChar).Value = strDetail2
        scCommand.Parameters.Add("@Detail3", SqlDbType.NVarChar).Value = strDetail3
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        scCommand.ExecuteNonQuery()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Neither exception path commits or rolls back stTransaction.
      Throw

    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbItemClassComponent.Insert: Error inserting record to table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

  End Sub


  ''' <summary>
  ''' Updates a record in the ItemClassComponent table
  ''' </summary>
  Friend Shared Sub Update( _
    ByVal intID As Integer, _
    ByVal intItemClassID As Integer, _
    ByVal intItemID As Integer, _
    ByVal dblQuantity As Double, _
    ByVal strDetail1 As String, _
    ByVal strDetail2 As String, _
    ByVal strDetail3 As String, _
    ByVal dtLastUpdated As DateTime, _
    ByVal decPrice As Decimal)

    ' All eight data columns are overwritten, so a caller changing one field has to pass the
    ' current values of the rest. If no row has the ID, zero rows change and no error is raised,
    ' because the count from ExecuteNonQuery is discarded.
    Const SQL_UPDATE As String = "UPDATE [ItemClassComponent] " & _
      "SET [ItemClassID] = @ItemClassID, [ItemID] = @ItemID, [Quantity] = @Quantity, [Detail1] = @Detail1, [Detail2] = @Detail2, [Detail3] = @Detail3, [LastUpdated] = @LastUpdated, [Price] = @Price " & _
      "WHERE [ID] = @ID"

    ' The Try also covers opening the connection, so a bad connection string or an unreachable
    ' server arrives as ApplicationException.
    Try

      ' Opens a private connection for this single UPDATE and disposes it afterwards.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        ' Execute UPDATE command

        Using scCommand As New SqlClient.SqlCommand(SQL_UPDATE, scConnection)
          scCommand.CommandTimeout = 15

          ' @ID appears only in the WHERE clause and selects the row. The ID column itself is
          ' never changed by this statement.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
          scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
          scCommand.Parameters.Add("@Detail1", SqlDbType.NVarChar).Value = strDetail1
          scCommand.Parameters.Add("@Detail2", SqlDbType.NVarChar).Value = strDetail2
          scCommand.Parameters.Add("@Detail3", SqlDbType.NVarChar).Value = strDetail3
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
          ' Update failures take the same path as the fixed-column overloads: any exception is
          ' wrapped below.
          scCommand.ExecuteNonQuery()
        End Using

        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      ' The message prefix names Update, which tells these failures apart from insert failures.
      Throw New ApplicationException( _
          "clsDbItemClassComponent.Update: Error updating record in table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

  End Sub


  ''' <summary>
  ''' Updates a record in the ItemClassComponent table
  ''' </summary>
  Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' Collects one "[column] = @name" fragment per parameter, in the order the caller passed them.
    Dim lstFields As New List(Of String)

    Try

      ' Check parameters have correct syntax

      For Each spParam As SqlClient.SqlParameter In aspParams
        ' This runs before any connection is opened. Because it is inside the Try, the Catch below
        ' wraps it again, so the caller sees the "Error updating record" prefix followed by this
        ' message.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' The column name is the parameter name without its leading '@'. For example, "@Quantity"
        ' yields "[Quantity] = @Quantity", so parameter names have to match column names exactly.
        lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' With "@Quantity" and "@Price" this gives "UPDATE [ItemClassComponent] SET [Quantity] =
      ' @Quantity, [Price] = @Price WHERE [ID] = @ID". With no parameters the SET clause is empty,
      ' the server rejects the statement, and the error comes back wrapped.
      Dim strSqlUpdate As String = "UPDATE [ItemClassComponent] SET " & _
        String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        ' Execute UPDATE command

        Using scCommand As New SqlClient.SqlCommand(strSqlUpdate, scConnection)
          scCommand.CommandTimeout = 15

          ' @ID is added by this method, so the caller's list carries only the columns to change.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' AddRange attaches the caller's SqlParameter objects to this command. SqlClient does
          ' not let a parameter join a second collection, so the same instances cannot be passed
          ' to another call.
          scCommand.Parameters.AddRange(aspParams)
          ' Only the columns named in aspParams change. All other columns keep their stored
          ' values.
          scCommand.ExecuteNonQuery()
        End Using

        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      ' Errors from validating the names and from executing the command both surface through this
      ' one wrapper.
      Throw New ApplicationException( _
        "clsDbItemClassComponent.Update: Error updating record in table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

  End Sub


  ''' <summary>
  ''' Updates a record in the ItemClassComponent table
  ''' </summary>
  Friend Shared Sub Update( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal intID As Integer, _
    ByVal intItemClassID As Integer, _
    ByVal intItemID As Integer, _
    ByVal dblQuantity As Double, _
    ByVal strDetail1 As String, _
    ByVal strDetail2 As String, _
    ByVal strDetail3 As String, _
    ByVal dtLastUpdated As DateTime, _
    ByVal decPrice As Decimal)

    ' Overwrites every data column of the row on the caller's open connection, which this method
    ' leaves open.
    Const SQL_UPDATE As String = "UPDATE [ItemClassComponent] " & _
      "SET [ItemClassID] = @ItemClassID, [ItemID] = @ItemID, [Quantity] = @Quantity, [Detail1] = @Detail1, [Detail2] = @Detail2, [Detail3] = @Detail3, [LastUpdated] = @LastUpdated, [Price] = @Price " & _
      "WHERE [ID] = @ID"

    ' No Using surrounds the connection here, because its lifetime belongs to the caller.
    Try

      ' Execute UPDATE command

      Using scCommand As New SqlClient.SqlCommand(SQL_UPDATE, scConnection)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
        scCommand.Parameters.Add("@Detail1", SqlDbType.NVarChar).Value = strDetail1
        scCommand.Parameters.Add("@Detail2", SqlDbType.NVarChar).Value = strDetail2
        scCommand.Parameters.Add("@Detail3", SqlDbType.NVarChar).Value = strDetail3
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        ' If no row matches @ID, this completes without an error and the connection stays usable
        ' for the caller.
        scCommand.ExecuteNonQuery()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbItemClassComponent.Update: Error updating record in table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

  End Sub


  ''' <summary>
  ''' Updates a record in the ItemClassComponent table
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' Same dynamic SET building as the self-connecting overload, but executed on the caller's
    ' connection.
    Dim lstFields As New List(Of String)

    Try

      ' Check parameters have correct syntax

      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Checked before the command is created, so a badly named parameter never reaches the
        ' caller's connection.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' "@Detail1" becomes "[Detail1] = @Detail1". A name without a matching column fails on the
        ' server, not here.
        lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' The SQL text is rebuilt on every call from whichever parameters were passed.
      Dim strSqlUpdate As String = "UPDATE [ItemClassComponent] SET " & _
        String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

      ' Execute UPDATE command

      Using scCommand As New SqlClient.SqlCommand(strSqlUpdate, scConnection)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' From here on the caller's parameters belong to this command's collection.
        scCommand.Parameters.AddRange(aspParams)
        ' Runs on the caller's connection, which has to be open and free of a pending transaction.
        scCommand.ExecuteNonQuery()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbItemClassComponent.Update: Error updating record in table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

  End Sub


  ''' <summary>
  ''' Updates a record in the ItemClassComponent table
  ''' </summary>
  Friend Shared Sub Update( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal intID As Integer, _
    ByVal intItemClassID As Integer, _
    ByVal intItemID As Integer, _
    ByVal dblQuantity As Double, _
    ByVal strDetail1 As String, _
    ByVal strDetail2 As String, _
    ByVal strDetail3 As String, _
    ByVal dtLastUpdated As DateTime, _
    ByVal decPrice As Decimal)

    ' Full-row update enlisted in the caller's transaction. It takes effect only if the caller
    ' commits.
    Const SQL_UPDATE As String = "UPDATE [ItemClassComponent] " & _
      "SET [ItemClassID] = @ItemClassID, [ItemID] = @ItemID, [Quantity] = @Quantity, [Detail1] = @Detail1, [Detail2] = @Detail2, [Detail3] = @Detail3, [LastUpdated] = @LastUpdated, [Price] = @Price " & _
      "WHERE [ID] = @ID"

    Try

      ' Execute UPDATE command

      Using scCommand As New SqlClient.SqlCommand(SQL_UPDATE, scConnection, stTransaction)
        ' Passing stTransaction is required while the connection has a pending local transaction.
        ' Without it the command is refused.
        scCommand.CommandTimeout = 15

        ' The row is matched by @ID. Zero matches leave the transaction unaffected and raise no
        ' error.
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
        scCommand.Parameters.Add("@Detail1", SqlDbType.NVarChar).Value = strDetail1
        scCommand.Parameters.Add("@Detail2", SqlDbType.NVarChar).Value = strDetail2
        scCommand.Parameters.Add("@Detail3", SqlDbType.NVarChar).Value = strDetail3
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        scCommand.ExecuteNonQuery()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbItemClassComponent.Update: Error updating record in table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

  End Sub


  ''' <summary>
  ''' Updates a record in the ItemClassComponent table
  ''' </summary>
  Friend Shared Sub Update( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal intID As Integer, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    ' Dynamic-column update inside the caller's transaction, combining the name-based SET clause
    ' with the transaction binding.
    Dim lstFields As New List(Of String)

    Try

      ' Check parameters have correct syntax

      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Validation finishes before the transaction sees any command, so a bad name leaves the
        ' transaction's state unchanged.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' Each fragment assigns the column named after the parameter, for example "@Price" gives
        ' "[Price] = @Price".
        lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      Dim strSqlUpdate As String = "UPDATE [ItemClassComponent] SET " & _
        String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

      ' Execute UPDATE command

      Using scCommand As New SqlClient.SqlCommand(strSqlUpdate, scConnection, stTransaction)
        ' 15 seconds, as in every other overload. A timeout here leaves the transaction for the
        ' caller to roll back or retry.
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.AddRange(aspParams)
        ' The change stays uncommitted until the caller commits stTransaction.
        scCommand.ExecuteNonQuery()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Rethrown as is, without wrapping, so a thread abort is not reported as an update failure.
      Throw

    Catch ex As Exception
      ' The transaction is left open. The caller has to roll it back or commit it after catching
      ' this exception.
      Throw New ApplicationException( _
        "clsDbItemClassComponent.Update: Error updating record in table ""ItemClassComponent"": " & ex.Message, ex)
    End Try

  End Sub

#End Region

End Class
