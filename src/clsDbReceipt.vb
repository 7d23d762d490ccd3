' Writes rows of the Receipt table in SQL Server through parameterized INSERT and UPDATE
' statements covering a description, a title, nine template text columns and a store ID. The
' overloads come in three connection modes: they open and close a private connection built from
' Settings.RmsConnectionString, reuse a connection the caller has already opened, or reuse the
' caller's connection together with its transaction. Inserts either let the server assign the key
' and read it back with SELECT @@Identity on the same connection, or write a key the caller
' supplies. The methods share no state, and each call builds its own commands with a 15 second
' timeout. Every failure other than a thread abort reaches the caller as an ApplicationException
' whose message names the method and the table, with the original error kept as the inner
' exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReceipt

  Friend Shared Function Insert( _
      ByVal strDescription As String, _
      ByVal strTitle As String, _
      ByVal strTemplateCancel As String, _
      ByVal strTemplateDrop As String, _
      ByVal strTemplateLayaway As String, _
      ByVal strTemplatePayment As String, _
      ByVal strTemplatePayout As String, _
      ByVal strTemplateQuote As String, _
      ByVal strTemplateSale As String, _
      ByVal strTemplateWorkOrder As String, _
      ByVal strTemplateReport As String, _
      ByVal intStoreID As Integer _
      ) As Integer

    Try

      ' The column list and the VALUES list pair up by position. A new column has to be added to
      ' both lists and given a matching parameter below. Otherwise the server reports a column
      ' count mismatch or an undeclared variable.
      Const strInsertStatement As String = _
       "INSERT INTO [Receipt] (" & _
         "[Description], " & _
         "[Title], " & _
         "[TemplateCancel], " & _
         "[TemplateDrop], " & _
         "[TemplateLayaway], " & _
         "[TemplatePayment], " & _
         "[TemplatePayout], " & _
         "[TemplateQuote], " & _
         "[TemplateSale], " & _
         "[TemplateWorkOrder], " & _
         "[TemplateReport], " & _
         "[StoreID]" & _
      ") VALUES (" & _
         "@Description, " & _
         "@Title, " & _
         "@TemplateCancel, " & _
         "@TemplateDrop, " & _
         "@TemplateLayaway, " & _
         "@TemplatePayment, " & _
         "@TemplatePayout, " & _
         "@TemplateQuote, " & _
         "@TemplateSale, " & _
         "@TemplateWorkOrder, " & _
         "@TemplateReport, " & _
         "@StoreID" & _
      ")"

      ' This method owns the connection. End Using disposes it even when a command throws, so the
      ' explicit Close further down only takes effect on the success path.
      Using cn As New SqlConnection(Settings.RmsConnectionString)

        cn.Open()
        Using com As New SqlCommand(strInsertStatement, cn)

          ' Fifteen seconds replaces SqlCommand's default of 30. A statement that runs longer
          ' raises a SqlException, which is wrapped in the Catch below.
          com.CommandTimeout = 15
          ' The NVarChar parameters are given no size, so SqlClient sizes each one from the string
          ' passed. A Nothing string leaves Value as Nothing, which SqlClient treats as a
          ' parameter that was not supplied, so the server rejects the statement instead of
          ' storing NULL.
          com.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
          com.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
          com.Parameters.Add("@TemplateCancel", SqlDbType.NVarChar).Value = strTemplateCancel
          com.Parameters.Add("@TemplateDrop", SqlDbType.NVarChar).Value = strTemplateDrop
          com.Parameters.Add("@TemplateLayaway", SqlDbType.NVarChar).Value = strTemplateLayaway
          com.Parameters.Add("@TemplatePayment", SqlDbType.NVarChar).Value = strTemplatePayment
          com.Parameters.Add("@TemplatePayout", SqlDbType.NVarChar).Value = strTemplatePayout
          com.Parameters.Add("@TemplateQuote", SqlDbType.NVarChar).Value = strTemplateQuote
          com.Parameters.Add("@TemplateSale", SqlDbType.NVarChar).Value = strTemplateSale
          com.Parameters.Add("@TemplateWorkOrder", SqlDbType.NVarChar).Value = strTemplateWorkOrder
          com.Parameters.Add("@TemplateReport", SqlDbType.NVarChar).Value = strTemplateReport
          com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

          ' The rows-affected count is ignored. Success is judged only by the absence of an
          ' exception.
          com.ExecuteNonQuery()

        End Using

        ' @@Identity returns the last identity value generated on this connection in any scope.
        ' That includes a value produced by server-side code that the INSERT sets off, not only
        ' the Receipt row itself.
        Using com As New SqlCommand("SELECT @@Identity", cn)

          com.CommandTimeout = 15
          ' ExecuteScalar returns the identity as a Decimal, and CInt converts it to Integer;
          ' assigning to Insert sets the function's result. If the session generated no identity,
          ' the scalar is DBNull and CInt throws. A key beyond the Integer range overflows. Both
          ' cases arrive wrapped by the Catch below.
          Insert = CInt(com.ExecuteScalar)

        End Using
        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' A thread abort is rethrown untouched so it is not reported as a database error. The
      ' runtime would raise it again at the end of the Catch block anyway.
      Throw
    Catch ex As Exception
      ' Connection failures, timeouts, constraint violations and conversion errors all become an
      ' ApplicationException whose message starts with the method and table name. The original
      ' exception is kept as InnerException, so callers can still reach the SqlException details.
      Throw New System.ApplicationException( _
       "clsDbReceipt.Insert: Error inserting record to table ""Receipt"": " & _
        ex.Message, ex)
    End Try

  End Function ' Insert

  ''' <summary>
  ''' Inserts a row whose ID the caller chooses, on a private connection, and returns nothing. Any
  ''' rejection of the row by the server surfaces as the wrapped ApplicationException.
  ''' </summary>
  Friend Shared Sub Insert( _
      ByVal intID As Integer, _
      ByVal strDescription As String, _
      ByVal strTitle As String, _
      ByVal strTemplateCancel As String, _
      ByVal strTemplateDrop As String, _
      ByVal strTemplateLayaway As String, _
      ByVal strTemplatePayment As String, _
      ByVal strTemplatePayout As String, _
      ByVal strTemplateQuote As String, _
      ByVal strTemplateSale As String, _
      ByVal strTemplateWorkOrder As String, _
      ByVal strTemplateReport As String, _
      ByVal intStoreID As Integer _
      )

    Try

      ' This is the same statement as the key-less insert, with [ID] and @ID added at the front of
      ' both lists.
      Const strInsertStatement As String = _
       "INSERT INTO [Receipt] (" & _
         "[ID], " & _
         "[Description], " & _
         "[Title], " & _
         "[TemplateCancel], " & _
         "[TemplateDrop], " & _
         "[TemplateLayaway], " & _
         "[TemplatePayment], " & _
         "[TemplatePayout], " & _
         "[TemplateQuote], " & _
         "[TemplateSale], " & _
         "[TemplateWorkOrder], " & _
         "[TemplateReport], " & _
         "[StoreID]" & _
      ") VALUES (" & _
         "@ID, " & _
         "@Description, " & _
         "@Title, " & _
         "@TemplateCancel, " & _
         "@TemplateDrop, " & _
         "@TemplateLayaway, " & _
         "@TemplatePayment, " & _
         "@TemplatePayout, " & _
         "@TemplateQuote, " & _
         "@TemplateSale, " & _
         "@TemplateWorkOrder, " & _
         "@TemplateReport, " & _
         "@StoreID" & _
      ")"

      Using cn As New SqlConnection(Settings.RmsConnectionString)

        cn.Open()
        Using com As New SqlCommand(strInsertStatement, cn)

          com.CommandTimeout = 15
          ' The caller's key is sent as an Int, the same type the other overloads read back and
          ' filter on.
          com.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          com.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
          com.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
          com.Parameters.Add("@TemplateCancel", SqlDbType.NVarChar).Value = strTemplateCancel
          com.Parameters.Add("@TemplateDrop", SqlDbType.NVarChar).Value = strTemplateDrop
          com.Parameters.Add("@TemplateLayaway", SqlDbType.NVarChar).Value = strTemplateLayaway
          com.Parameters.Add("@TemplatePayment", SqlDbType.NVarChar).Value = strTemplatePayment
          com.Parameters.Add("@TemplatePayout", SqlDbType.NVarChar).Value = strTemplatePayout
          com.Parameters.Add("@TemplateQuote", SqlDbType.NVarChar).Value = strTemplateQuote
          com.Parameters.Add("@TemplateSale", SqlDbType.NVarChar).Value = strTemplateSale
          com.Parameters.Add("@TemplateWorkOrder", SqlDbType.NVarChar).Value = strTemplateWorkOrder
          com.Parameters.Add("@TemplateReport", SqlDbType.NVarChar).Value = strTemplateReport
          com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

          com.ExecuteNonQuery()

        End Using
        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException( _
       "clsDbReceipt.Insert: Error inserting record to table ""Receipt"": " & _
        ex.Message, ex)
    End Try

  End Sub ' Insert

  ''' <summary>
  ''' Inserts a row with a server-assigned key on the caller's connection and returns the key. The
  ''' connection must already be open, and this method neither opens nor closes it, so the caller
  ''' keeps its lifetime. If that connection has a pending local transaction, SqlClient refuses
  ''' commands that do not carry it, so the transaction overload must be used instead.
  ''' </summary>
  Friend Shared Function Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal strDescription As String, _
      ByVal strTitle As String, _
      ByVal strTemplateCancel As String, _
      ByVal strTemplateDrop As String, _
      ByVal strTemplateLayaway As String, _
      ByVal strTemplatePayment As String, _
      ByVal strTemplatePayout As String, _
      ByVal strTemplateQuote As String, _
      ByVal strTemplateSale As String, _
      ByVal strTemplateWorkOrder As String, _
      ByVal strTemplateReport As String, _
      ByVal intStoreID As Integer _
      ) As Integer

    Try

      Const strInsertStatement As String = _
       "INSERT INTO [Receipt] (" & _
         "[Description], " & _
         "[Title], " & _
         "[TemplateCancel], " & _
         "[TemplateDrop], " & _
         "[TemplateLayaway], " & _
         "[TemplatePayment], " & _
         "[TemplatePayout], " & _
         "[TemplateQuote], " & _
         "[TemplateSale], " & _
         "[TemplateWorkOrder], " & _
         "[TemplateReport], " & _
         "[StoreID]" & _
      ") VALUES (" & _
         "@Description, " & _
         "@Title, " & _
         "@TemplateCancel, " & _
         "@TemplateDrop, " & _
         "@TemplateLayaway, " & _
         "@TemplatePayment, " & _
         "@TemplatePayout, " & _
         "@TemplateQuote, " & _
         "@TemplateSale, " & _
         "@TemplateWorkOrder, " & _
         "@TemplateReport, " & _
         "@StoreID" & _
      ")"

      ' Disposing this command at End Using leaves the caller's connection open.
      Using com As New SqlCommand(strInsertStatement, scConnection)

        com.CommandTimeout = 15
        com.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        com.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
        com.Parameters.Add("@TemplateCancel", SqlDbType.NVarChar).Value = strTemplateCancel
        com.Parameters.Add("@TemplateDrop", SqlDbType.NVarChar).Value = strTemplateDrop
        com.Parameters.Add("@TemplateLayaway", SqlDbType.NVarChar).Value = strTemplateLayaway
        com.Parameters.Add("@TemplatePayment", SqlDbType.NVarChar).Value = strTemplatePayment
        com.Parameters.Add("@TemplatePayout", SqlDbType.NVarChar).Value = strTemplatePayout
        com.Parameters.Add("@TemplateQuote", SqlDbType.NVarChar).Value = strTemplateQuote
        com.Parameters.Add("@TemplateSale", SqlDbType.NVarChar).Value = strTemplateSale
        com.Parameters.Add("@TemplateWorkOrder", SqlDbType.NVarChar).Value = strTemplateWorkOrder
        com.Parameters.Add("@TemplateReport", SqlDbType.NVarChar).Value = strTemplateReport
        com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

        com.ExecuteNonQuery()

      End Using

      ' The identity query runs on the same caller connection right after the INSERT, which is
      ' what ties @@Identity to the row just written.
      Using com As New SqlCommand("SELECT @@Identity", scConnection)

        com.CommandTimeout = 15
        Insert = CInt(com.ExecuteScalar)

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException( _
       "clsDbReceipt.Insert: Error inserting record to table ""Receipt"": " & _
        ex.Message, ex)
    End Try

  End Function ' Insert

  ''' <summary>
  ''' Inserts a row with a caller-chosen ID on the caller's open connection, without a transaction.
  ''' The connection is left open for the caller.
  ''' </summary>
  Friend Shared Sub Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer, _
      ByVal strDescription As String, _
      ByVal strTitle As String, _
      ByVal strTemplateCancel As String, _
      ByVal strTemplateDrop As String, _
      ByVal strTemplateLayaway As String, _
      ByVal strTemplatePayment As String, _
      ByVal strTemplatePayout As String, _
      ByVal strTemplateQuote As String, _
      ByVal strTemplateSale As String, _
      ByVal strTemplateWorkOrder As String, _
      ByVal strTemplateReport As String, _
      ByVal intStoreID As Integer _
      )

    Try

      Const strInsertStatement As String = _
       "INSERT INTO [Receipt] (" & _
         "[ID], " & _
         "[Description], " & _
         "[Title], " & _
         "[TemplateCancel], " & _
         "[TemplateDrop], " & _
         "[TemplateLayaway], " & _
         "[TemplatePayment], " & _
         "[TemplatePayout], " & _
         "[TemplateQuote], " & _
         "[TemplateSale], " & _
         "[TemplateWorkOrder], " & _
         "[TemplateReport], " & _
         "[StoreID]" & _
      ") VALUES (" & _
         "@ID, " & _
         "@Description, " & _
         "@Title, " & _
         "@TemplateCancel, " & _
         "@TemplateDrop, " & _
         "@TemplateLayaway, " & _
         "@TemplatePayment, " & _
         "@TemplatePayout, " & _
         "@TemplateQuote, " & _
         "@TemplateSale, " & _
         "@TemplateWorkOrder, " & _
         "@TemplateReport, " & _
         "@StoreID" & _
      ")"

      Using com As New SqlCommand(strInsertStatement, scConnection)

        com.CommandTimeout = 15
        com.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        com.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        com.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
        com.Parameters.Add("@TemplateCancel", SqlDbType.NVarChar).Value = strTemplateCancel
        com.Parameters.Add("@TemplateDrop", SqlDbType.NVarChar).Value = strTemplateDrop
        com.Parameters.Add("@TemplateLayaway", SqlDbType.NVarChar).Value = strTemplateLayaway
        com.Parameters.Add("@TemplatePayment", SqlDbType.NVarChar).Value = strTemplatePayment
        com.Parameters.Add("@TemplatePayout", SqlDbType.NVarChar).Value = strTemplatePayout
        com.Parameters.Add("@TemplateQuote", SqlDbType.NVarChar).Value = strTemplateQuote
        com.Parameters.Add("@TemplateSale", SqlDbType.NVarChar).Value = strTemplateSale
        com.Parameters.Add("@TemplateWorkOrder", SqlDbType.NVarChar).Value = strTemplateWorkOrder
        com.Parameters.Add("@TemplateReport", SqlDbType.NVarChar).Value = strTemplateReport
        com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

        com.ExecuteNonQuery()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException( _
       "clsDbReceipt.Insert: Error inserting record to table ""Receipt"": " & _
        ex.Message, ex)
    End Try

  End Sub ' Insert

  ''' <summary>
  ''' Inserts a row with a server-assigned key inside the caller's transaction and returns the key.
  ''' stTransaction must belong to scConnection, or SqlClient throws when the command executes; the
  ''' exception is then wrapped. Commit and rollback are left to the caller. SQL Server does not
  ''' hand an identity value out again after a rollback, so a rolled-back call still uses up the key
  ''' it returned.
  ''' </summary>
  Friend Shared Function Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal strDescription As String, _
      ByVal strTitle As String, _
      ByVal strTemplateCancel As String, _
      ByVal strTemplateDrop As String, _
      ByVal strTemplateLayaway As String, _
      ByVal strTemplatePayment As String, _
      ByVal strTemplatePayout As String, _
      ByVal strTemplateQuote As String, _
      ByVal strTemplateSale As String, _
      ByVal strTemplateWorkOrder As String, _
      ByVal strTemplateReport As String, _
      ByVal intStoreID As Integer _
      ) As Integer

    Try

      Const strInsertStatement As String = _
       "INSERT INTO [Receipt] (" & _
         "[Description], " & _
         "[Title], " & _
         "[TemplateCancel], " & _
         "[TemplateDrop], " & _
         "[TemplateLayaway], " & _
         "[TemplatePayment], " & _
         "[TemplatePayout], " & _
         "[TemplateQuote], " & _
         "[TemplateSale], " & _
         "[TemplateWorkOrder], " & _
         "[TemplateReport], " & _
         "[StoreID]" & _
      ") VALUES (" & _
         "@Description, " & _
         "@Title, " & _
         "@TemplateCancel, " & _
         "@TemplateDrop, " & _
         "@TemplateLayaway, " & _
         "@TemplatePayment, " & _
         "@TemplatePayout, " & _
         "@TemplateQuote, " & _
         "@TemplateSale, " & _
         "@TemplateWorkOrder, " & _
         "@TemplateReport, " & _
         "@StoreID" & _
      ")"

      ' Enlisting the command in stTransaction is required, because SqlClient will not run a
      ' command without it on a connection that has a pending local transaction.
      Using com As New SqlCommand(strInsertStatement, scConnection, stTransaction)

        com.CommandTimeout = 15
        com.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        com.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
        com.Parameters.Add("@TemplateCancel", SqlDbType.NVarChar).Value = strTemplateCancel
        com.Parameters.Add("@TemplateDrop", SqlDbType.NVarChar).Value = strTemplateDrop
        com.Parameters.Add("@TemplateLayaway", SqlDbType.NVarChar).Value = strTemplateLayaway
        com.Parameters.Add("@TemplatePayment", SqlDbType.NVarChar).Value = strTemplatePayment
        com.Parameters.Add("@TemplatePayout", SqlDbType.NVarChar).Value = strTemplatePayout
        com.Parameters.Add("@TemplateQuote", SqlDbType.NVarChar).Value = strTemplateQuote
        com.Parameters.Add("@TemplateSale", SqlDbType.NVarChar).Value = strTemplateSale
        com.Parameters.Add("@TemplateWorkOrder", SqlDbType.NVarChar).Value = strTemplateWorkOrder
        com.Parameters.Add("@TemplateReport", SqlDbType.NVarChar).Value = strTemplateReport
        com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

        com.ExecuteNonQuery()

      End Using

      ' The identity query also carries the transaction, for the same reason. It still reads the
      ' session's last identity, which is the row inserted just above.
      Using com As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

        com.CommandTimeout = 15
        Insert = CInt(com.ExecuteScalar)

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException( _
       "clsDbReceipt.Insert: Error inserting record to table ""Receipt"": " & _
        ex.Message, ex)
    End Try

  End Function ' Insert

  ''' <summary>
  ''' Inserts a row with a caller-chosen ID inside the caller's transaction. Nothing is committed
  ''' here, so the row only persists if the caller commits.
  ''' </summary>
  Friend Shared Sub Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer, _
      ByVal strDescription As String, _
      ByVal strTitle As String, _
      ByVal strTemplateCancel As String, _
      ByVal strTemplateDrop As String, _
      ByVal strTemplateLayaway As String, _
      ByVal strTemplatePayment As String, _
      ByVal strTemplatePayout As String, _
      ByVal strTemplateQuote As String, _
      ByVal strTemplateSale As String, _
      ByVal strTemplateWorkOrder As String, _
      ByVal strTemplateReport As String, _
      ByVal intStoreID As Integer _
      )

    Try

      Const strInsertStatement As String = _
       "INSERT INTO [Receipt] (" & _
         "[ID], " & _
         "[Description], " & _
         "[Title], " & _
         "[TemplateCancel], " & _
         "[TemplateDrop], " & _
         "[TemplateLayaway], " & _
         "[TemplatePayment], " & _
         "[TemplatePayout], " & _
         "[TemplateQuote], " & _
         "[TemplateSale], " & _
         "[TemplateWorkOrder], " & _
         "[TemplateReport], " & _
         "[StoreID]" & _
      ") VALUES (" & _
         "@ID, " & _
         "@Description, " & _
         "@Title, " & _
         "@TemplateCancel, " & _
         "@TemplateDrop, " & _
         "@TemplateLayaway, " & _
         "@TemplatePayment, " & _
         "@TemplatePayout, " & _
         "@TemplateQuote, " & _
         "@TemplateSale, " & _
         "@TemplateWorkOrder, " & _
         "@TemplateReport, " & _
         "@StoreID" & _
      ")"

      Using com As New SqlCommand(strInsertStatement, scConnection, stTransaction)

        com.CommandTimeout = 15
        com.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        com.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        com.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
        com.Parameters.Add("@TemplateCancel", SqlDbType.NVarChar).Value = strTemplateCancel
        com.Parameters.Add("@TemplateDrop", SqlDbType.NVarChar).Value = strTemplateDrop
        com.Parameters.Add("@TemplateLayaway", SqlDbType.NVarChar).Value = strTemplateLayaway
        com.Parameters.Add("@TemplatePayment", SqlDbType.NVarChar).Value = strTemplatePayment
        com.Parameters.Add("@TemplatePayout", SqlDbType.NVarChar).Value = strTemplatePayout
        com.Parameters.Add("@TemplateQuote", SqlDbType.NVarChar).Value = strTemplateQuote
        com.Parameters.Add("@TemplateSale", SqlDbType.NVarChar).Value = strTemplateSale
        com.Parameters.Add("@TemplateWorkOrder", SqlDbType.NVarChar).Value = strTemplateWorkOrder
        com.Parameters.Add("@TemplateReport", SqlDbType.NVarChar).Value = strTemplateReport
        com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

        com.ExecuteNonQuery()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException( _
       "clsDbReceipt.Insert: Error inserting record to table ""Receipt"": " & _
        ex.Message, ex)
    End Try

  End Sub ' Insert

  ''' <summary>
  ''' Overwrites every column of the row with the given ID, on a private connection. There is no
  ''' partial update in this overload, so callers must pass the current values for any fields they
  ''' do not mean to change. If no row has that ID, zero rows are affected and the method returns
  ''' normally.
  ''' </summary>
  Friend Shared Overloads Sub Update( _
      ByVal intID As Integer, _
      ByVal strDescription As String, _
      ByVal strTitle As String, _
      ByVal strTemplateCancel As String, _
      ByVal strTemplateDrop As String, _
      ByVal strTemplateLayaway As String, _
      ByVal strTemplatePayment As String, _
      ByVal strTemplatePayout As String, _
      ByVal strTemplateQuote As String, _
      ByVal strTemplateSale As String, _
      ByVal strTemplateWorkOrder As String, _
      ByVal strTemplateReport As String, _
      ByVal intStoreID As Integer _
      )

    Try

      ' ID appears only in the WHERE clause and never in SET, so this overload cannot change a
      ' row's key.
      Const strUpdateStatement As String = _
       "UPDATE [Receipt] SET " & _
       "[Description] = @Description, " & _
       "[Title] = @Title, " & _
       "[TemplateCancel] = @TemplateCancel, " & _
       "[TemplateDrop] = @TemplateDrop, " & _
       "[TemplateLayaway] = @TemplateLayaway, " & _
       "[TemplatePayment] = @TemplatePayment, " & _
       "[TemplatePayout] = @TemplatePayout, " & _
       "[TemplateQuote] = @TemplateQuote, " & _
       "[TemplateSale] = @TemplateSale, " & _
       "[TemplateWorkOrder] = @TemplateWorkOrder, " & _
       "[TemplateReport] = @TemplateReport, " & _
       "[StoreID] = @StoreID" & _
       " WHERE [ID] = @ID"

      Using cn As New SqlConnection(Settings.RmsConnectionString)

        cn.Open()
        Using com As New SqlCommand(strUpdateStatement, cn)

          com.CommandTimeout = 15
          ' @ID is added first, but SQL Server binds parameters by name, so their order in the
          ' collection does not have to follow the statement.
          com.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          com.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
          com.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
          com.Parameters.Add("@TemplateCancel", SqlDbType.NVarChar).Value = strTemplateCancel
          com.Parameters.Add("@TemplateDrop", SqlDbType.NVarChar).Value = strTemplateDrop
          com.Parameters.Add("@TemplateLayaway", SqlDbType.NVarChar).Value = strTemplateLayaway
          com.Parameters.Add("@TemplatePayment", SqlDbType.NVarChar).Value = strTemplatePayment
          com.Parameters.Add("@TemplatePayout", SqlDbType.NVarChar).Value = strTemplatePayout
          com.Parameters.Add("@TemplateQuote", SqlDbType.NVarChar).Value = strTemplateQuote
          com.Parameters.Add("@TemplateSale", SqlDbType.NVarChar).Value = strTemplateSale
          com.Parameters.Add("@TemplateWorkOrder", SqlDbType.NVarChar).Value = strTemplateWorkOrder
          com.Parameters.Add("@TemplateReport", SqlDbType.NVarChar).Value = strTemplateReport
          com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

          com.ExecuteNonQuery()

        End Using
        ' The Close runs only on success. On failure, End Using still disposes the connection.
        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException( _
       "clsDbReceipt.Update: Error updating record in table ""Receipt"": " & _
        ex.Message, ex)
    End Try

  End Sub ' Update

  Friend Shared Overloads Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
    ' Collects one "[Column] = @Column" fragment per parameter, in argument order.
    Dim lstFieldName As New List(Of String)
    Try

      For Each spParam As SqlParameter In aspParams
        ' The check runs before any connection is opened, so a bad name fails without touching the
        ' database. Because it sits inside the Try, the caller receives it wrapped in a second
        ' ApplicationException carrying the update prefix.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
          spParam.ParameterName)
        End If
        ' TrimStart removes every leading '@' and brackets the rest. For example, "@StoreID"
        ' becomes "[StoreID] = @StoreID".
        lstFieldName.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & _
        spParam.ParameterName)
      Next

      ' With no parameters the joined list is empty, giving "UPDATE [Receipt] SET  WHERE [ID] =
      ' @ID". The server rejects that statement, and the error reaches the caller as the wrapped
      ' ApplicationException.
      Dim strUpdateStatement As String = _
      "UPDATE [Receipt] SET " & _
      String.Join(", ", lstFieldName.ToArray) & _
      " WHERE [ID] = @ID"

      Using cn As New SqlConnection(Settings.RmsConnectionString)
        cn.Open()
        Using com As New SqlCommand(strUpdateStatement, cn)
          com.CommandTimeout = 15
          ' @ID comes from intID. AddRange then attaches the caller's own SqlParameter objects
          ' unchanged, so their values are sent exactly as the caller built them.
          com.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          com.Parameters.AddRange(aspParams)
          ' Zero affected rows, meaning no row with that ID, is not treated as an error.
          com.ExecuteNonQuery()
        End Using
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
      "clsDbReceipt.Update: Error updating record in table ""Receipt"": " & _
      ex.Message, ex)
    End Try
  End Sub ' Update

  ''' <summary>
  ''' Overwrites every column of the row with the given ID on the caller's already open connection,
  ''' and leaves the connection open. No transaction is set on the command, so it fails if the
  ''' connection has a pending local transaction. A missing ID affects zero rows and returns
  ''' normally.
  ''' </summary>
  Friend Shared Overloads Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer, _
      ByVal strDescription As String, _
      ByVal strTitle As String, _
      ByVal strTemplateCancel As String, _
      ByVal strTemplateDrop As String, _
      ByVal strTemplateLayaway As String, _
      ByVal strTemplatePayment As String, _
      ByVal strTemplatePayout As String, _
      ByVal strTemplateQuote As String, _
      ByVal strTemplateSale As String, _
      ByVal strTemplateWorkOrder As String, _
      ByVal strTemplateReport As String, _
      ByVal intStoreID As Integer _
      )

    Try

      Const strUpdateStatement As String = _
       "UPDATE [Receipt] SET " & _
       "[Description] = @Description, " & _
       "[Title] = @Title, " & _
       "[TemplateCancel] = @TemplateCancel, " & _
       "[TemplateDrop] = @TemplateDrop, " & _
       "[TemplateLayaway] = @TemplateLayaway, " & _
       "[TemplatePayment] = @TemplatePayment, " & _
       "[TemplatePayout] = @TemplatePayout, " & _
       "[TemplateQuote] = @TemplateQuote, " & _
       "[TemplateSale] = @TemplateSale, " & _
       "[TemplateWorkOrder] = @TemplateWorkOrder, " & _
       "[TemplateReport] = @TemplateReport, " & _
       "[StoreID] = @StoreID" & _
       " WHERE [ID] = @ID"

      ' The command is bound to the caller's connection. Disposing it releases only the command
      ' and its parameters.
      Using com As New SqlCommand(strUpdateStatement, scConnection)

        com.CommandTimeout = 15
        com.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        com.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        com.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
        com.Parameters.Add("@TemplateCancel", SqlDbType.NVarChar).Value = strTemplateCancel
        com.Parameters.Add("@TemplateDrop", SqlDbType.NVarChar).Value = strTemplateDrop
        com.Parameters.Add("@TemplateLayaway", SqlDbType.NVarChar).Value = strTemplateLayaway
        com.Parameters.Add("@TemplatePayment", SqlDbType.NVarChar).Value = strTemplatePayment
        com.Parameters.Add("@TemplatePayout", SqlDbType.NVarChar).Value = strTemplatePayout
        com.Parameters.Add("@TemplateQuote", SqlDbType.NVarChar).Value = strTemplateQuote
        com.Parameters.Add("@TemplateSale", SqlDbType.NVarChar).Value = strTemplateSale
        com.Parameters.Add("@TemplateWorkOrder", SqlDbType.NVarChar).Value = strTemplateWorkOrder
        com.Parameters.Add("@TemplateReport", SqlDbType.NVarChar).Value = strTemplateReport
        com.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

        ' The rows-affected count is discarded here as in the other overloads, so callers cannot
        ' tell from this method whether the ID existed.
        com.ExecuteNonQuery()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New System.ApplicationException( _
       "clsDbReceipt.Update: Error updating record in table ""Receipt"": " & _
        ex.Message, ex)
    End Try

  End Sub ' Update


End Class
