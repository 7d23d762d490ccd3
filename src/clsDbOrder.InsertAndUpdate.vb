' Writes rows of the [Order] table through parameterized SQL. There are two Insert overloads: one
' leaves [ID] to the database and reads the new key back, and the other writes a key the caller
' supplies. There are four Update overloads, matched on [ID]: some overwrite every column, and
' others overwrite only the columns named by SqlParameters the caller builds. Overloads that take
' a connection run on it and leave it open, while the rest open and close their own connection
' from Settings.RmsConnectionString. Every command has a 15-second timeout, every
' ThreadAbortException passes through unchanged, and any other failure is wrapped in an
' ApplicationException that names the method and keeps the original as InnerException.
Partial Friend NotInheritable Class clsDbOrder
  ''' <summary>
  ''' Insert a record in table "Order" using an existing connection.
  ''' </summary>
  ''' <param name="scConnection">Initialized SqlConnection</param>
  ''' <param name="stTransaction">SqlTransaction (optional)</param>
  ''' <returns>Primary key value of inserted record</returns>
  Friend Shared Overloads Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intStoreID As Integer, ByVal blnClosed As Boolean, ByVal dtTime As Date, ByVal intType As Integer, ByVal strComment As String, ByVal intCustomerID As Integer, ByVal intShipToID As Integer, ByVal blnDepositOverride As Boolean, ByVal decDeposit As Decimal, ByVal decTax As Decimal, ByVal decTotal As Decimal, ByVal dtLastUpdated As Date, ByVal dtExpirationOrDueDate As Date, ByVal blnTaxable As Boolean, ByVal intSalesRepID As Integer, ByVal strReferenceNumber As String, ByVal decShippingChargeOnOrder As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer) As Integer
    ' The caller must pass an open connection. If stTransaction is not Nothing, it must belong to
    ' scConnection, and both statements below run inside it, so nothing is final until the caller
    ' commits.
    Try
      ' [ID] is absent from the column list, so its value comes from the database and is read back
      ' after the insert. SqlClient binds parameters by name, not position, so every @name in this
      ' text needs a matching Parameters.Add below, in any order.
      Dim strSQL As String = "INSERT INTO [Order] ([StoreID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID]) VALUES (@StoreID, @Closed, @Time, @Type, @Comment, @CustomerID, @ShipToID, @DepositOverride, @Deposit, @Tax, @Total, @LastUpdated, @ExpirationOrDueDate, @Taxable, @SalesRepID, @ReferenceNumber, @ShippingChargeOnOrder, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID)"
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        ' A statement running longer than 15 seconds raises a SqlException, which reaches the
        ' caller wrapped by the final Catch.
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@Closed", SqlDbType.Bit).Value = blnClosed
        ' SQL datetime starts at year 1753, so an unset Date such as Date.MinValue (year 1) cannot
        ' be sent and the insert fails. The same holds for dtLastUpdated and
        ' dtExpirationOrDueDate.
        scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
        scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
        ' No size is given, so SqlClient sizes the parameter from the string. A Nothing string
        ' leaves Value null, which SqlClient treats as a parameter that was not supplied, so the
        ' whole insert fails. The same applies to the other NVarChar values.
        scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
        scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
        scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
        scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
        ' The money type keeps four decimal places, so a Decimal of 12.34567 is stored as 12.3457.
        ' Tax, Total and ShippingChargeOnOrder follow the same rule.
        scCommand.Parameters.Add("@Deposit", SqlDbType.Money).Value = decDeposit
        scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
        scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
        scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
        scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
        scCommand.Parameters.Add("@ShippingChargeOnOrder", SqlDbType.Money).Value = decShippingChargeOnOrder
        scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
        scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
        scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
        scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
        scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
        scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
        scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
        scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
        scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
        scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
        ' The affected-row count is discarded. A constraint violation surfaces here as a
        ' SqlException instead.
        scCommand.ExecuteNonQuery()
      End Using

      'Get ID value of inserted record
      Using scIdentity As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        scIdentity.CommandTimeout = 15
        ' ExecuteScalar returns @@Identity as a Decimal, for example 1052D, which CType turns into
        ' the Integer 1052. If no identity value exists, the result is DBNull and the cast throws,
        ' which is wrapped below.
        Return CType(scIdentity.ExecuteScalar, Integer)
      End Using
    Catch ex As Threading.ThreadAbortException
      ' Rethrown unchanged so callers see the abort itself rather than an ApplicationException.
      ' The runtime would re-raise it at the end of the catch block in any case.
      Throw
    Catch ex As Exception
      ' The new message is the method prefix followed by the original message. The original
      ' exception stays available as InnerException, so callers can still inspect a SqlException's
      ' details.
      Throw New ApplicationException("clsDbOrder.Insert: Error inserting record to table ""Order"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Insert a record in table "Order" using an existing connection, specifying all column values.
  ''' </summary>
  ''' <param name="scConnection">Initialized SqlConnection</param>
  ''' <param name="stTransaction">SqlTransaction (optional)</param>
  Friend Shared Overloads Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal blnClosed As Boolean, ByVal dtTime As Date, ByVal intType As Integer, ByVal strComment As String, ByVal intCustomerID As Integer, ByVal intShipToID As Integer, ByVal blnDepositOverride As Boolean, ByVal decDeposit As Decimal, ByVal decTax As Decimal, ByVal decTotal As Decimal, ByVal dtLastUpdated As Date, ByVal dtExpirationOrDueDate As Date, ByVal blnTaxable As Boolean, ByVal intSalesRepID As Integer, ByVal strReferenceNumber As String, ByVal decShippingChargeOnOrder As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer)
    ' Same connection and transaction rules as the overload above. This overload returns nothing,
    ' because the caller already knows the key it passes in intID.
    Try
      ' Writes an explicit [ID]. If [ID] is the identity column that the other overload reads
      ' through @@Identity, SQL Server accepts this only while IDENTITY_INSERT is ON for [Order]
      ' in the caller's session. If [ID] carries a key constraint, a duplicate value fails the
      ' insert.
      Dim strSQL As String = "INSERT INTO [Order] ([StoreID], [ID], [Closed], [Time], [Type], [Comment], [CustomerID], [ShipToID], [DepositOverride], [Deposit], [Tax], [Total], [LastUpdated], [ExpirationOrDueDate], [Taxable], [SalesRepID], [ReferenceNumber], [ShippingChargeOnOrder], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID]) VALUES (@StoreID, @ID, @Closed, @Time, @Type, @Comment, @CustomerID, @ShipToID, @DepositOverride, @Deposit, @Tax, @Total, @LastUpdated, @ExpirationOrDueDate, @Taxable, @SalesRepID, @ReferenceNumber, @ShippingChargeOnOrder, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID)"
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@Closed", SqlDbType.Bit).Value = blnClosed
        scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
        scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
        scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
        scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
        scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
        scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
        scCommand.Parameters.Add("@Deposit", SqlDbType.Money).Value = decDeposit
        scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
        scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
        scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
        scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
        scCommand.Parameters.Add("@ShippingChargeOnOrder", SqlDbType.Money).Value = decShippingChargeOnOrder
        scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
        scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
        scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
        scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
        scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
        scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
        scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
        scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
        scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
        scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
        ' No identity read-back follows, so @@Identity is never queried on this path.
        scCommand.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrder.Insert: Error inserting record to table ""Order"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in table "Order" using a new connection.
  ''' </summary>
  Friend Shared Sub Update(ByVal intStoreID As Integer, ByVal intID As Integer, ByVal blnClosed As Boolean, ByVal dtTime As Date, ByVal intType As Integer, ByVal strComment As String, ByVal intCustomerID As Integer, ByVal intShipToID As Integer, ByVal blnDepositOverride As Boolean, ByVal decDeposit As Decimal, ByVal decTax As Decimal, ByVal decTotal As Decimal, ByVal dtLastUpdated As Date, ByVal dtExpirationOrDueDate As Date, ByVal blnTaxable As Boolean, ByVal intSalesRepID As Integer, ByVal strReferenceNumber As String, ByVal decShippingChargeOnOrder As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer)
    ' Overwrites every column except [ID] from the arguments. Callers must therefore pass current
    ' values even for fields they do not mean to change, or those fields are replaced.
    Try
      ' Rows are matched on [ID] alone. [StoreID] is written, not tested, so the row with this ID
      ' gets the new StoreID whatever store it held before.
      Dim strSQL As String = "UPDATE [Order] SET [StoreID] = @StoreID, [Closed] = @Closed, [Time] = @Time, [Type] = @Type, [Comment] = @Comment, [CustomerID] = @CustomerID, [ShipToID] = @ShipToID, [DepositOverride] = @DepositOverride, [Deposit] = @Deposit, [Tax] = @Tax, [Total] = @Total, [LastUpdated] = @LastUpdated, [ExpirationOrDueDate] = @ExpirationOrDueDate, [Taxable] = @Taxable, [SalesRepID] = @SalesRepID, [ReferenceNumber] = @ReferenceNumber, [ShippingChargeOnOrder] = @ShippingChargeOnOrder, [ShippingChargeOverride] = @ShippingChargeOverride, [ShippingServiceID] = @ShippingServiceID, [ShippingTrackingNumber] = @ShippingTrackingNumber, [ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, [DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, [DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID WHERE [ID] = @ID"
      ' Each call opens its own connection, so this update cannot join a transaction the caller
      ' holds on another connection.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15

          ' Added first, but order is irrelevant because parameters bind by name.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCommand.Parameters.Add("@Closed", SqlDbType.Bit).Value = blnClosed
          scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
          scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
          scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
          scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
          scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
          scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
          scCommand.Parameters.Add("@Deposit", SqlDbType.Money).Value = decDeposit
          scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
          scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
          scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
          scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
          scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
          scCommand.Parameters.Add("@ShippingChargeOnOrder", SqlDbType.Money).Value = decShippingChargeOnOrder
          scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
          scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
          scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
          scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
          scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
          scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
          scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
          scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
          scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
          scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
          ' If no row has this ID, zero rows are affected and the method still returns normally,
          ' since the count is ignored.
          scCommand.ExecuteNonQuery()
        End Using
        ' Closes explicitly on success. If an exception is thrown, leaving the Using block
        ' disposes the connection, which also closes it.
        scConnection.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrder.Update: Error updating record in table ""Order"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update an arbitrary collection of fields in table "Order" using a new connection.
  ''' </summary>
  ''' <param name="aspParams">Parameter values array</param>
  Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    Dim lstrSetClauses As New Generic.List(Of String)
    Try
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' This exception is raised inside the Try, so the Catch below wraps it again. The caller
        ' sees "clsDbOrder.Update: Error updating record in table "Order": Parameter name missing
        ' leading '@'. …".
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' TrimStart removes every leading '@', so the bracketed name must be exactly the column
        ' name. A parameter named @Totl produces [Totl] and the server rejects the statement as
        ' naming an unknown column.
        lstrSetClauses.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' With no parameters, the list is empty and the text becomes "UPDATE [Order] SET  WHERE [ID]
      ' = @ID". The server rejects it, and the error comes back wrapped. Passing a parameter named
      ' @ID would declare @ID twice and also fail.
      Dim strSQL As String = "UPDATE [Order] SET " & String.Join(", ", lstrSetClauses.ToArray) & " WHERE [ID] = @ID"

      ' Uses its own connection exactly as the full-column overload does, so there is no
      ' transaction shared with the caller.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15

          ' The key is always sent as SQL int, while each caller-built parameter keeps whatever
          ' type it was given or SqlClient infers from its Value.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' A SqlParameter can belong to only one SqlParameterCollection. Disposing the command
          ' does not release it, so passing the same parameter objects to a second call raises an
          ' ArgumentException.
          scCommand.Parameters.AddRange(aspParams)
          scCommand.ExecuteNonQuery()
        End Using
        ' Same close-then-dispose sequence as the full-column overload on a new connection.
        scConnection.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrder.Update: Error updating record in table ""Order"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in table "Order" using an existing connection.
  ''' </summary>
  ''' <param name="scConnection">Initialized SqlConnection</param>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal blnClosed As Boolean, ByVal dtTime As Date, ByVal intType As Integer, ByVal strComment As String, ByVal intCustomerID As Integer, ByVal intShipToID As Integer, ByVal blnDepositOverride As Boolean, ByVal decDeposit As Decimal, ByVal decTax As Decimal, ByVal decTotal As Decimal, ByVal dtLastUpdated As Date, ByVal dtExpirationOrDueDate As Date, ByVal blnTaxable As Boolean, ByVal intSalesRepID As Integer, ByVal strReferenceNumber As String, ByVal decShippingChargeOnOrder As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer)
    ' The caller must supply an open connection and keeps ownership of it: nothing here opens,
    ' closes or disposes it. No transaction is attached to the command, so SqlClient refuses to
    ' execute it while the connection has a pending local transaction.
    Try
      ' Same full overwrite matched on [ID] alone as the new-connection overload. Any field the
      ' caller does not mean to change must still be passed with its current value.
      Dim strSQL As String = "UPDATE [Order] SET [StoreID] = @StoreID, [Closed] = @Closed, [Time] = @Time, [Type] = @Type, [Comment] = @Comment, [CustomerID] = @CustomerID, [ShipToID] = @ShipToID, [DepositOverride] = @DepositOverride, [Deposit] = @Deposit, [Tax] = @Tax, [Total] = @Total, [LastUpdated] = @LastUpdated, [ExpirationOrDueDate] = @ExpirationOrDueDate, [Taxable] = @Taxable, [SalesRepID] = @SalesRepID, [ReferenceNumber] = @ReferenceNumber, [ShippingChargeOnOrder] = @ShippingChargeOnOrder, [ShippingChargeOverride] = @ShippingChargeOverride, [ShippingServiceID] = @ShippingServiceID, [ShippingTrackingNumber] = @ShippingTrackingNumber, [ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, [DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, [DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID WHERE [ID] = @ID"
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15

        ' The parameter set is identical to the new-connection overload, so the two must be
        ' changed together whenever a column is added or renamed.
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@Closed", SqlDbType.Bit).Value = blnClosed
        scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
        scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
        scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
        scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
        scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
        scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
        scCommand.Parameters.Add("@Deposit", SqlDbType.Money).Value = decDeposit
        scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
        scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
        scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
        scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
        scCommand.Parameters.Add("@ShippingChargeOnOrder", SqlDbType.Money).Value = decShippingChargeOnOrder
        scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
        scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
        scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
        scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
        scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
        scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
        scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
        scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
        scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
        scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
        ' A missing ID affects zero rows without raising an error. Failures such as a datetime out
        ' of range or a null string surface here and are wrapped below.
        scCommand.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrder.Update: Error updating record in table ""Order"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update an arbitrary collection of fields in table "Order" using an existing connection.
  ''' </summary>
  ''' <param name="scConnection">Initialized SqlConnection</param>
  ''' <param name="aspParams">Parameter values array</param>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    Dim lstrSetClauses As New Generic.List(Of String)
    Try
      ' Parameters are checked one by one while the list is built. The first name without '@'
      ' stops the loop before any SQL is sent, so no column is partly updated.
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstrSetClauses.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' An empty parameter array yields an empty SET list here too, and the server rejects the
      ' statement when it executes.
      Dim strSQL As String = "UPDATE [Order] SET " & String.Join(", ", lstrSetClauses.ToArray) & " WHERE [ID] = @ID"

      ' No transaction is attached, so this cannot run on a connection that has a pending local
      ' transaction. Use the overloads that accept stTransaction for work that must commit or roll
      ' back together.
      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' These are the caller's own SqlParameter objects. After this line they belong to this
        ' command's collection and cannot be added to another command.
        scCommand.Parameters.AddRange(aspParams)
        ' Zero affected rows, when no row has intID, is not reported to the caller.
        scCommand.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrder.Update: Error updating record in table ""Order"": " & ex.Message, ex)
    End Try
  End Sub

End Class
