Partial Friend NotInheritable Class clsDbPurchaseOrder

#Region " Insert… "

  ''' <summary>
  ''' Insert a record into the <see cref="PurchaseOrder" /> table.
  ''' </summary>
  ''' <param name="dtLastUpdated">The value for the <c>LastUpdated</c> column.</param>
  ''' <param name="strPOTitle">The value for the <c>POTitle</c> column.</param>
  ''' <param name="intPOType">The value for the <c>POType</c> column.</param>
  ''' <param name="intStoreID">The value for the <c>StoreID</c> column.</param>
  ''' <param name="intWorksheetID">The value for the <c>WorksheetID</c> column.</param>
  ''' <param name="strPONumber">The value for the <c>PONumber</c> column.</param>
  ''' <param name="shtStatus">The value for the <c>Status</c> column.</param>
  ''' <param name="dtDateCreated">The value for the <c>DateCreated</c> column.</param>
  ''' <param name="strTo">The value for the <c>To</c> column.</param>
  ''' <param name="strShipTo">The value for the <c>ShipTo</c> column.</param>
  ''' <param name="strRequisitioner">The value for the <c>Requisitioner</c> column.</param>
  ''' <param name="strShipVia">The value for the <c>ShipVia</c> column.</param>
  ''' <param name="strFOBPoint">The value for the <c>FOBPoint</c> column.</param>
  ''' <param name="strTerms">The value for the <c>Terms</c> column.</param>
  ''' <param name="sngTaxRate">The value for the <c>TaxRate</c> column.</param>
  ''' <param name="decShipping">The value for the <c>Shipping</c> column.</param>
  ''' <param name="strFreight">The value for the <c>Freight</c> column.</param>
  ''' <param name="dtRequiredDate">The value for the <c>RequiredDate</c> column.</param>
  ''' <param name="strConfirmingTo">The value for the <c>ConfirmingTo</c> column.</param>
  ''' <param name="strRemarks">The value for the <c>Remarks</c> column.</param>
  ''' <param name="intSupplierID">The value for the <c>SupplierID</c> column.</param>
  ''' <param name="intOtherStoreID">The value for the <c>OtherStoreID</c> column.</param>
  ''' <param name="intCurrencyID">The value for the <c>CurrencyID</c> column.</param>
  ''' <param name="dblExchangeRate">The value for the <c>ExchangeRate</c> column.</param>
  ''' <param name="intOtherPOID">The value for the <c>OtherPOID</c> column.</param>
  ''' <param name="intInventoryLocation">The value for the <c>InventoryLocation</c> column.</param>
  ''' <param name="blnIsPlaced">The value for the <c>IsPlaced</c> column.</param>
  ''' <param name="dtDatePlaced">The value for the <c>DatePlaced</c> column.</param>
  ''' <param name="intBatchNumber">The value for the <c>BatchNumber</c> column.</param>
  ''' <param name="decEstShipping">The value for the <c>EstShipping</c> column.</param>
  ''' <param name="decCurrentShipping">The value for the <c>CurrentShipping</c> column.</param>
  ''' <param name="decEstOtherFees">The value for the <c>EstOtherFees</c> column.</param>
  ''' <param name="decCurrentOtherFees">The value for the <c>CurrentOtherFees</c> column.</param>
  ''' <param name="decOtherFees">The value for the <c>OtherFees</c> column.</param>
  ''' <param name="intCostDistributionMethod">The value for the <c>CostDistributionMethod</c> column.</param>
  ''' <param name="intParentPOId">The value for the <c>ParentPOId</c> column.</param>
  ''' <param name="intRootPOId">The value for the <c>RootPOId</c> column.</param>
  ''' <param name="intOriginPOId">The value for the <c>OriginPOId</c> column.</param>
  ''' <param name="strMasterPO">The value for the <c>MasterPO</c> column.</param>
  ''' <param name="intDiscrepancyStatus">The value for the <c>DiscrepancyStatus</c> column.</param>
  ''' <returns>The <c>ID</c> of the newly inserted record.</returns>
  Friend Shared Function Insert(ByVal dtLastUpdated As DateTime, ByVal strPOTitle As String, ByVal intPOType As Integer, ByVal intStoreID As Integer, ByVal intWorksheetID As Integer, ByVal strPONumber As String, ByVal shtStatus As Int16, ByVal dtDateCreated As DateTime, ByVal strTo As String, ByVal strShipTo As String, ByVal strRequisitioner As String, ByVal strShipVia As String, ByVal strFOBPoint As String, ByVal strTerms As String, ByVal sngTaxRate As Single, ByVal decShipping As Decimal, ByVal strFreight As String, ByVal dtRequiredDate As DateTime?, ByVal strConfirmingTo As String, ByVal strRemarks As String, ByVal intSupplierID As Integer, ByVal intOtherStoreID As Integer, ByVal intCurrencyID As Integer, ByVal dblExchangeRate As Double, ByVal intOtherPOID As Integer, ByVal intInventoryLocation As Integer, ByVal blnIsPlaced As Boolean, ByVal dtDatePlaced As DateTime?, ByVal intBatchNumber As Integer, ByVal decEstShipping As Decimal, ByVal decCurrentShipping As Decimal, ByVal decEstOtherFees As Decimal, ByVal decCurrentOtherFees As Decimal, ByVal decOtherFees As Decimal, ByVal intCostDistributionMethod As Integer, ByVal intParentPOId As Integer, ByVal intRootPOId As Integer, ByVal intOriginPOId As Integer, ByVal strMasterPO As String, ByVal intDiscrepancyStatus As Integer) As Integer

    ' Opens its own connection, inserts the row and leaves the ID to the database, then reads that
    ' ID back on the same connection before closing it.
    Try

      ' [To] is bracketed because TO is a reserved word in T-SQL. The column list and the VALUES
      ' list must line up position by position. The parameters below are bound by name, so the
      ' order of the Add calls does not matter.
      Const strSql As String = "INSERT INTO [PurchaseOrder] ([LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus]) VALUES (@LastUpdated, @POTitle, @POType, @StoreID, @WorksheetID, @PONumber, @Status, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, @Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @OtherStoreID, @CurrencyID, @ExchangeRate, @OtherPOID, @InventoryLocation, @IsPlaced, @DatePlaced, @BatchNumber, @EstShipping, @CurrentShipping, @EstOtherFees, @CurrentOtherFees, @OtherFees, @CostDistributionMethod, @ParentPOId, @RootPOId, @OriginPOId, @MasterPO, @DiscrepancyStatus)"

      ' A new connection is built from Settings.RmsConnectionString on every call, so each insert
      ' runs in its own session.
      Dim scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

      ' The Using disposes the connection even when the insert or the identity select throws.
      Using (scConnection)

        scConnection.Open()

        Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)

          ' Each command is limited to 15 seconds instead of the SqlClient default of 30. A
          ' timeout arrives as a SqlException and is wrapped by the catch below.
          scCommand.CommandTimeout = 15

          ' NOTE: ID column is an IDENTITY.

          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          ' No size is given for the NVarChar parameters, so SqlClient takes each size from the
          ' length of the string passed.
          scCommand.Parameters.Add("@POTitle", SqlDbType.NVarChar).Value = strPOTitle
          scCommand.Parameters.Add("@POType", SqlDbType.Int).Value = intPOType
          scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
          scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
          ' SmallInt holds −32768 to 32767, the whole Int16 range, so every shtStatus value fits.
          scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
          scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
          scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
          scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
          scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
          scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
          scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
          scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
          ' Real is single precision with about 7 significant digits, so a rate such as 0.0825 is
          ' stored as the nearest float value.
          scCommand.Parameters.Add("@TaxRate", SqlDbType.Real).Value = sngTaxRate
          ' SQL money keeps four decimal places and a range of about ±922 trillion. A Decimal
          ' outside that range fails when the command runs.
          scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
          scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
          ' Assigning Nothing to a parameter's Value does not send SQL NULL in ADO.NET, so a
          ' missing date is sent as DBNull.Value to store NULL.
          If (Not (dtRequiredDate.HasValue)) Then
            scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = DBNull.Value
          Else
            ' Boxing a DateTime? that has a value gives a plain DateTime, so the parameter
            ' receives an ordinary date.
            scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
          End If
          scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
          scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
          scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
          scCommand.Parameters.Add("@OtherStoreID", SqlDbType.Int).Value = intOtherStoreID
          scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
          ' Float is double precision, so the Double exchange rate is sent without loss of
          ' precision.
          scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
          scCommand.Parameters.Add("@OtherPOID", SqlDbType.Int).Value = intOtherPOID
          scCommand.Parameters.Add("@InventoryLocation", SqlDbType.Int).Value = intInventoryLocation
          ' Bit stores True as 1 and False as 0.
          scCommand.Parameters.Add("@IsPlaced", SqlDbType.Bit).Value = blnIsPlaced
          ' A missing DatePlaced is stored as NULL, the same way as RequiredDate.
          If (Not (dtDatePlaced.HasValue)) Then
            scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = DBNull.Value
          Else
            scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = dtDatePlaced
          End If
          scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
          ' Every fee and shipping amount below is sent as money with the same four-decimal scale
          ' and range as Shipping.
          scCommand.Parameters.Add("@EstShipping", SqlDbType.Money).Value = decEstShipping
          scCommand.Parameters.Add("@CurrentShipping", SqlDbType.Money).Value = decCurrentShipping
          scCommand.Parameters.Add("@EstOtherFees", SqlDbType.Money).Value = decEstOtherFees
          scCommand.Parameters.Add("@CurrentOtherFees", SqlDbType.Money).Value = decCurrentOtherFees
          scCommand.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
          scCommand.Parameters.Add("@CostDistributionMethod", SqlDbType.Int).Value = intCostDistributionMethod
          scCommand.Parameters.Add("@ParentPOId", SqlDbType.Int).Value = intParentPOId
          scCommand.Parameters.Add("@RootPOId", SqlDbType.Int).Value = intRootPOId
          scCommand.Parameters.Add("@OriginPOId", SqlDbType.Int).Value = intOriginPOId
          scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
          scCommand.Parameters.Add("@DiscrepancyStatus", SqlDbType.Int).Value = intDiscrepancyStatus

          ' A constraint violation, a conversion error or a timeout is raised here as a
          ' SqlException. In that case no identity select runs.
          scCommand.ExecuteNonQuery()

        End Using

        Dim intID As Integer

        ' This select must run on the same connection and before the Close below. A fresh
        ' connection would hold no identity value for this insert.
        Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", scConnection)

          scCommand.CommandTimeout = 15

          ' The cast to Integer throws on DBNull or on a value beyond Integer.MaxValue, and the
          ' catch below wraps either failure.
          intID = CType(scCommand.ExecuteScalar, Integer)

        End Using

        ' The close comes after the identity select because moving it above the select would lose
        ' the value. The Dispose at End Using that follows is harmless on a closed connection.
        scConnection.Close()

        Return intID

      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' The abort is rethrown as itself, so callers see a ThreadAbortException rather than one
      ' wrapped in ApplicationException. The runtime would re-raise it at the end of the catch
      ' anyway.
      Throw
    Catch ex As Exception
      ' Every other failure is wrapped with the method and table name, with the original kept as
      ' InnerException. That includes a SqlException from a constraint or a timeout and a cast
      ' error from the identity read.
      Throw New ApplicationException("clsDbPurchaseOrder.Insert: Error inserting record to table ""PurchaseOrder"": " + ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Insert a record into the <see cref="PurchaseOrder" /> table.
  ''' </summary>
  ''' <param name="dtLastUpdated">The value for the <c>LastUpdated</c> column.</param>
  ''' <param name="strPOTitle">The value for the <c>POTitle</c> column.</param>
  ''' <param name="intPOType">The value for the <c>POType</c> column.</param>
  ''' <param name="intStoreID">The value for the <c>StoreID</c> column.</param>
  ''' <param name="intWorksheetID">The value for the <c>WorksheetID</c> column.</param>
  ''' <param name="intID">The value for the <c>ID</c> column.</param>
  ''' <param name="strPONumber">The value for the <c>PONumber</c> column.</param>
  ''' <param name="shtStatus">The value for the <c>Status</c> column.</param>
  ''' <param name="dtDateCreated">The value for the <c>DateCreated</c> column.</param>
  ''' <param name="strTo">The value for the <c>To</c> column.</param>
  ''' <param name="strShipTo">The value for the <c>ShipTo</c> column.</param>
  ''' <param name="strRequisitioner">The value for the <c>Requisitioner</c> column.</param>
  ''' <param name="strShipVia">The value for the <c>ShipVia</c> column.</param>
  ''' <param name="strFOBPoint">The value for the <c>FOBPoint</c> column.</param>
  ''' <param name="strTerms">The value for the <c>Terms</c> column.</param>
  ''' <param name="sngTaxRate">The value for the <c>TaxRate</c> column.</param>
  ''' <param name="decShipping">The value for the <c>Shipping</c> column.</param>
  ''' <param name="strFreight">The value for the <c>Freight</c> column.</param>
  ''' <param name="dtRequiredDate">The value for the <c>RequiredDate</c> column.</param>
  ''' <param name="strConfirmingTo">The value for the <c>ConfirmingTo</c> column.</param>
  ''' <param name="strRemarks">The value for the <c>Remarks</c> column.</param>
  ''' <param name="intSupplierID">The value for the <c>SupplierID</c> column.</param>
  ''' <param name="intOtherStoreID">The value for the <c>OtherStoreID</c> column.</param>
  ''' <param name="intCurrencyID">The value for the <c>CurrencyID</c> column.</param>
  ''' <param name="dblExchangeRate">The value for the <c>ExchangeRate</c> column.</param>
  ''' <param name="intOtherPOID">The value for the <c>OtherPOID</c> column.</param>
  ''' <param name="intInventoryLocation">The value for the <c>InventoryLocation</c> column.</param>
  ''' <param name="blnIsPlaced">The value for the <c>IsPlaced</c> column.</param>
  ''' <param name="dtDatePlaced">The value for the <c>DatePlaced</c> column.</param>
  ''' <param name="intBatchNumber">The value for the <c>BatchNumber</c> column.</param>
  ''' <param name="decEstShipping">The value for the <c>EstShipping</c> column.</param>
  ''' <param name="decCurrentShipping">The value for the <c>CurrentShipping</c> column.</param>
  ''' <param name="decEstOtherFees">The value for the <c>EstOtherFees</c> column.</param>
  ''' <param name="decCurrentOtherFees">The value for the <c>CurrentOtherFees</c> column.</param>
  ''' <param name="decOtherFees">The value for the <c>OtherFees</c> column.</param>
  ''' <param name="intCostDistributionMethod">The value for the <c>CostDistributionMethod</c> column.</param>
  ''' <param name="intParentPOId">The value for the <c>ParentPOId</c> column.</param>
  ''' <param name="intRootPOId">The value for the <c>RootPOId</c> column.</param>
  ''' <param name="intOriginPOId">The value for the <c>OriginPOId</c> column.</param>
  ''' <param name="strMasterPO">The value for the <c>MasterPO</c> column.</param>
  ''' <param name="intDiscrepancyStatus">The value for the <c>DiscrepancyStatus</c> column.</param>
  Friend Shared Sub Insert(ByVal dtLastUpdated As DateTime, ByVal strPOTitle As String, ByVal intPOType As Integer, ByVal intStoreID As Integer, ByVal intWorksheetID As Integer, ByVal intID As Integer, ByVal strPONumber As String, ByVal shtStatus As Int16, ByVal dtDateCreated As DateTime, ByVal strTo As String, ByVal strShipTo As String, ByVal strRequisitioner As String, ByVal strShipVia As String, ByVal strFOBPoint As String, ByVal strTerms As String, ByVal sngTaxRate As Single, ByVal decShipping As Decimal, ByVal strFreight As String, ByVal dtRequiredDate As DateTime?, ByVal strConfirmingTo As String, ByVal strRemarks As String, ByVal intSupplierID As Integer, ByVal intOtherStoreID As Integer, ByVal intCurrencyID As Integer, ByVal dblExchangeRate As Double, ByVal intOtherPOID As Integer, ByVal intInventoryLocation As Integer, ByVal blnIsPlaced As Boolean, ByVal dtDatePlaced As DateTime?, ByVal intBatchNumber As Integer, ByVal decEstShipping As Decimal, ByVal decCurrentShipping As Decimal, ByVal decEstOtherFees As Decimal, ByVal decCurrentOtherFees As Decimal, ByVal decOtherFees As Decimal, ByVal intCostDistributionMethod As Integer, ByVal intParentPOId As Integer, ByVal intRootPOId As Integer, ByVal intOriginPOId As Integer, ByVal strMasterPO As String, ByVal intDiscrepancyStatus As Integer)

    ' Opens its own connection and writes the row with the caller's ID. Unlike the other
    ' overloads, it reads no ID back and returns nothing.
    Try

      ' This statement differs from the other overloads only by the [ID] column and its @ID value.
      ' Keep all three statements in step when a column is added or removed.
      Const strSql As String = "INSERT INTO [PurchaseOrder] ([LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus]) VALUES (@LastUpdated, @POTitle, @POType, @StoreID, @WorksheetID, @ID, @PONumber, @Status, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, @Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @OtherStoreID, @CurrencyID, @ExchangeRate, @OtherPOID, @InventoryLocation, @IsPlaced, @DatePlaced, @BatchNumber, @EstShipping, @CurrentShipping, @EstOtherFees, @CurrentOtherFees, @OtherFees, @CostDistributionMethod, @ParentPOId, @RootPOId, @OriginPOId, @MasterPO, @DiscrepancyStatus)"

      ' A new connection is built from Settings.RmsConnectionString on every call, so each insert
      ' runs in its own session.
      Dim scConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

      ' The Using disposes the connection even when the insert throws.
      Using (scConnection)

        scConnection.Open()

        Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)

          scCommand.CommandTimeout = 15

          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          scCommand.Parameters.Add("@POTitle", SqlDbType.NVarChar).Value = strPOTitle
          scCommand.Parameters.Add("@POType", SqlDbType.Int).Value = intPOType
          scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
          ' The caller's ID goes into the column that the other overloads leave to the database.
          ' If ID is an IDENTITY column, SQL Server accepts an explicit value only while
          ' IDENTITY_INSERT is ON for the table in the same session. This method opens its own
          ' connection from Settings.RmsConnectionString, so a setting made on another connection
          ' does not carry over.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
          scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
          scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
          scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
          scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
          scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
          scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
          scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
          scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
          scCommand.Parameters.Add("@TaxRate", SqlDbType.Real).Value = sngTaxRate
          scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
          scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
          ' A missing date must be sent as DBNull.Value, because a Value of Nothing would not
          ' store SQL NULL.
          If (Not (dtRequiredDate.HasValue)) Then
            scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = DBNull.Value
          Else
            scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
          End If
          scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
          scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
          scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
          scCommand.Parameters.Add("@OtherStoreID", SqlDbType.Int).Value = intOtherStoreID
          scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
          scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
          scCommand.Parameters.Add("@OtherPOID", SqlDbType.Int).Value = intOtherPOID
          scCommand.Parameters.Add("@InventoryLocation", SqlDbType.Int).Value = intInventoryLocation
          scCommand.Parameters.Add("@IsPlaced", SqlDbType.Bit).Value = blnIsPlaced
          ' A missing DatePlaced is stored as NULL, the same way as RequiredDate.
          If (Not (dtDatePlaced.HasValue)) Then
            scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = DBNull.Value
          Else
            scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = dtDatePlaced
          End If
          scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
          scCommand.Parameters.Add("@EstShipping", SqlDbType.Money).Value = decEstShipping
          scCommand.Parameters.Add("@CurrentShipping", SqlDbType.Money).Value = decCurrentShipping
          scCommand.Parameters.Add("@EstOtherFees", SqlDbType.Money).Value = decEstOtherFees
          scCommand.Parameters.Add("@CurrentOtherFees", SqlDbType.Money).Value = decCurrentOtherFees
          scCommand.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
          scCommand.Parameters.Add("@CostDistributionMethod", SqlDbType.Int).Value = intCostDistributionMethod
          scCommand.Parameters.Add("@ParentPOId", SqlDbType.Int).Value = intParentPOId
          scCommand.Parameters.Add("@RootPOId", SqlDbType.Int).Value = intRootPOId
          scCommand.Parameters.Add("@OriginPOId", SqlDbType.Int).Value = intOriginPOId
          scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
          scCommand.Parameters.Add("@DiscrepancyStatus", SqlDbType.Int).Value = intDiscrepancyStatus

          scCommand.ExecuteNonQuery()

        End Using

        ' Dispose at End Using also closes the connection, so either step alone releases it.
        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' The abort is rethrown unchanged, so the general catch below never wraps it.
      Throw
    Catch ex As Exception
      ' The message names the method and the table, and the original exception stays as
      ' InnerException.
      Throw New ApplicationException("clsDbPurchaseOrder.Insert: Error inserting record to table ""PurchaseOrder"": " + ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Insert a record into the <see cref="PurchaseOrder" /> table.
  ''' </summary>
  ''' <param name="scConnection">The connection to use.</param>
  ''' <param name="dtLastUpdated">The value for the <c>LastUpdated</c> column.</param>
  ''' <param name="strPOTitle">The value for the <c>POTitle</c> column.</param>
  ''' <param name="intPOType">The value for the <c>POType</c> column.</param>
  ''' <param name="intStoreID">The value for the <c>StoreID</c> column.</param>
  ''' <param name="intWorksheetID">The value for the <c>WorksheetID</c> column.</param>
  ''' <param name="strPONumber">The value for the <c>PONumber</c> column.</param>
  ''' <param name="shtStatus">The value for the <c>Status</c> column.</param>
  ''' <param name="dtDateCreated">The value for the <c>DateCreated</c> column.</param>
  ''' <param name="strTo">The value for the <c>To</c> column.</param>
  ''' <param name="strShipTo">The value for the <c>ShipTo</c> column.</param>
  ''' <param name="strRequisitioner">The value for the <c>Requisitioner</c> column.</param>
  ''' <param name="strShipVia">The value for the <c>ShipVia</c> column.</param>
  ''' <param name="strFOBPoint">The value for the <c>FOBPoint</c> column.</param>
  ''' <param name="strTerms">The value for the <c>Terms</c> column.</param>
  ''' <param name="sngTaxRate">The value for the <c>TaxRate</c> column.</param>
  ''' <param name="decShipping">The value for the <c>Shipping</c> column.</param>
  ''' <param name="strFreight">The value for the <c>Freight</c> column.</param>
  ''' <param name="dtRequiredDate">The value for the <c>RequiredDate</c> column.</param>
  ''' <param name="strConfirmingTo">The value for the <c>ConfirmingTo</c> column.</param>
  ''' <param name="strRemarks">The value for the <c>Remarks</c> column.</param>
  ''' <param name="intSupplierID">The value for the <c>SupplierID</c> column.</param>
  ''' <param name="intOtherStoreID">The value for the <c>OtherStoreID</c> column.</param>
  ''' <param name="intCurrencyID">The value for the <c>CurrencyID</c> column.</param>
  ''' <param name="dblExchangeRate">The value for the <c>ExchangeRate</c> column.</param>
  ''' <param name="intOtherPOID">The value for the <c>OtherPOID</c> column.</param>
  ''' <param name="intInventoryLocation">The value for the <c>InventoryLocation</c> column.</param>
  ''' <param name="blnIsPlaced">The value for the <c>IsPlaced</c> column.</param>
  ''' <param name="dtDatePlaced">The value for the <c>DatePlaced</c> column.</param>
  ''' <param name="intBatchNumber">The value for the <c>BatchNumber</c> column.</param>
  ''' <param name="decEstShipping">The value for the <c>EstShipping</c> column.</param>
  ''' <param name="decCurrentShipping">The value for the <c>CurrentShipping</c> column.</param>
  ''' <param name="decEstOtherFees">The value for the <c>EstOtherFees</c> column.</param>
  ''' <param name="decCurrentOtherFees">The value for the <c>CurrentOtherFees</c> column.</param>
  ''' <param name="decOtherFees">The value for the <c>OtherFees</c> column.</param>
  ''' <param name="intCostDistributionMethod">The value for the <c>CostDistributionMethod</c> column.</param>
  ''' <param name="intParentPOId">The value for the <c>ParentPOId</c> column.</param>
  ''' <param name="intRootPOId">The value for the <c>RootPOId</c> column.</param>
  ''' <param name="intOriginPOId">The value for the <c>OriginPOId</c> column.</param>
  ''' <param name="strMasterPO">The value for the <c>MasterPO</c> column.</param>
  ''' <param name="intDiscrepancyStatus">The value for the <c>DiscrepancyStatus</c> column.</param>
  ''' <returns>The <c>ID</c> of the newly inserted record.</returns>
  Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal dtLastUpdated As DateTime, ByVal strPOTitle As String, ByVal intPOType As Integer, ByVal intStoreID As Integer, ByVal intWorksheetID As Integer, ByVal strPONumber As String, ByVal shtStatus As Int16, ByVal dtDateCreated As DateTime, ByVal strTo As String, ByVal strShipTo As String, ByVal strRequisitioner As String, ByVal strShipVia As String, ByVal strFOBPoint As String, ByVal strTerms As String, ByVal sngTaxRate As Single, ByVal decShipping As Decimal, ByVal strFreight As String, ByVal dtRequiredDate As DateTime?, ByVal strConfirmingTo As String, ByVal strRemarks As String, ByVal intSupplierID As Integer, ByVal intOtherStoreID As Integer, ByVal intCurrencyID As Integer, ByVal dblExchangeRate As Double, ByVal intOtherPOID As Integer, ByVal intInventoryLocation As Integer, ByVal blnIsPlaced As Boolean, ByVal dtDatePlaced As DateTime?, ByVal intBatchNumber As Integer, ByVal decEstShipping As Decimal, ByVal decCurrentShipping As Decimal, ByVal decEstOtherFees As Decimal, ByVal decCurrentOtherFees As Decimal, ByVal decOtherFees As Decimal, ByVal intCostDistributionMethod As Integer, ByVal intParentPOId As Integer, ByVal intRootPOId As Integer, ByVal intOriginPOId As Integer, ByVal strMasterPO As String, ByVal intDiscrepancyStatus As Integer) As Integer

    ' Works on the caller's connection, which must already be open. Only the commands are disposed
    ' here, so the connection stays open after both a return and an exception.
    Try

      ' This is the same statement as in the first overload, so a column change has to be made in
      ' all three places.
      Const strSql As String = "INSERT INTO [PurchaseOrder] ([LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus]) VALUES (@LastUpdated, @POTitle, @POType, @StoreID, @WorksheetID, @PONumber, @Status, @DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, @Shipping, @Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, @OtherStoreID, @CurrencyID, @ExchangeRate, @OtherPOID, @InventoryLocation, @IsPlaced, @DatePlaced, @BatchNumber, @EstShipping, @CurrentShipping, @EstOtherFees, @CurrentOtherFees, @OtherFees, @CostDistributionMethod, @ParentPOId, @RootPOId, @OriginPOId, @MasterPO, @DiscrepancyStatus)"

      ' The caller owns scConnection and this method neither closes nor disposes it. If the caller
      ' has begun a transaction on it, this command has no Transaction set and SqlClient will not
      ' execute it.
      Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)

        scCommand.CommandTimeout = 15

        ' NOTE: ID column is an IDENTITY.

        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@POTitle", SqlDbType.NVarChar).Value = strPOTitle
        scCommand.Parameters.Add("@POType", SqlDbType.Int).Value = intPOType
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
        scCommand.Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
        scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
        scCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
        scCommand.Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
        scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
        scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
        scCommand.Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
        scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
        scCommand.Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
        scCommand.Parameters.Add("@TaxRate", SqlDbType.Real).Value = sngTaxRate
        scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
        scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
        ' A missing date must be sent as DBNull.Value, because a Value of Nothing would not store
        ' SQL NULL.
        If (Not (dtRequiredDate.HasValue)) Then
          scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
        End If
        scCommand.Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
        scCommand.Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
        scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
        scCommand.Parameters.Add("@OtherStoreID", SqlDbType.Int).Value = intOtherStoreID
        scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
        scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
        scCommand.Parameters.Add("@OtherPOID", SqlDbType.Int).Value = intOtherPOID
        scCommand.Parameters.Add("@InventoryLocation", SqlDbType.Int).Value = intInventoryLocation
        scCommand.Parameters.Add("@IsPlaced", SqlDbType.Bit).Value = blnIsPlaced
        ' A missing DatePlaced is stored as NULL, the same way as RequiredDate.
        If (Not (dtDatePlaced.HasValue)) Then
          scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = dtDatePlaced
        End If
        scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
        scCommand.Parameters.Add("@EstShipping", SqlDbType.Money).Value = decEstShipping
        scCommand.Parameters.Add("@CurrentShipping", SqlDbType.Money).Value = decCurrentShipping
        scCommand.Parameters.Add("@EstOtherFees", SqlDbType.Money).Value = decEstOtherFees
        scCommand.Parameters.Add("@CurrentOtherFees", SqlDbType.Money).Value = decCurrentOtherFees
        scCommand.Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
        scCommand.Parameters.Add("@CostDistributionMethod", SqlDbType.Int).Value = intCostDistributionMethod
        scCommand.Parameters.Add("@ParentPOId", SqlDbType.Int).Value = intParentPOId
        scCommand.Parameters.Add("@RootPOId", SqlDbType.Int).Value = intRootPOId
        scCommand.Parameters.Add("@OriginPOId", SqlDbType.Int).Value = intOriginPOId
        scCommand.Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
        scCommand.Parameters.Add("@DiscrepancyStatus", SqlDbType.Int).Value = intDiscrepancyStatus

        ' If this throws, the identity select below is skipped.
        scCommand.ExecuteNonQuery()

      End Using

      Dim intID As Integer

      ' The identity is read by a second command on the same open connection because @@Identity
      ' belongs to the session. It must run after the insert and before the caller closes the
      ' connection or reuses it for another insert.
      Using scCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", scConnection)

        scCommand.CommandTimeout = 15

        ' @@Identity comes back as a numeric value that CType narrows to Integer. If this
        ' connection has no identity value, the result is DBNull and the cast throws. A value
        ' above Integer.MaxValue throws an overflow. Either way the outer catch wraps the error.
        intID = CType(scCommand.ExecuteScalar, Integer)

      End Using

      ' scConnection is left open, so the caller can insert further rows or read the row back on
      ' it.
      Return intID

    Catch ex As System.Threading.ThreadAbortException
      ' The abort is rethrown unchanged, so the general catch below never wraps it.
      Throw
    Catch ex As Exception
      ' The message names the method and the table, and the original exception stays as
      ' InnerException. The caller's connection is left in whatever state the failure put it.
      Throw New ApplicationException("clsDbPurchaseOrder.Insert: Error inserting record to table ""PurchaseOrder"": " + ex.Message, ex)
    End Try

  End Function

#End Region

End Class
