' Writes one row to the PurchaseOrder table through three Shared Insert overloads that share the
' same column list, parameter typing and error handling. The first and third overloads write every
' column including [ID], the first on a bare connection and the third inside a caller-supplied
' transaction. The second leaves [ID] out, runs inside a transaction and then reads @@Identity on
' the same connection to return the generated key. Each overload builds a parameterized command,
' turns absent dates into DBNull, runs it with a 15-second timeout and disposes only the command,
' leaving the connection and any transaction for the caller to open, commit or roll back. Any
' failure other than a thread abort comes back as an ApplicationException that names the method
' and table and keeps the original exception as its inner exception.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPurchaseOrder

    ' ===============================================================================
    '  SQL Update Functions
    ' ===============================================================================

    ' Insert a new record to PurchaseOrder table
    '
    ' Data travels in one direction - from outside this method to the DB
    ' therefore, *only* input parameters are required
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                                              ByVal dtLastUpdated As System.DateTime, _
                                              ByVal strPOTitle As String, _
                                              ByVal intPOType As Integer, _
                                              ByVal intStoreID As Integer, _
                                              ByVal intWorksheetID As Integer, _
                                              ByVal intID As Integer, _
                                              ByVal strPONumber As String, _
                                              ByVal shtStatus As Short, _
                                              ByVal dtDateCreated As System.DateTime, _
                                              ByVal strTo As String, _
                                              ByVal strShipTo As String, _
                                              ByVal strRequisitioner As String, _
                                              ByVal strShipVia As String, _
                                              ByVal strFOBPoint As String, _
                                              ByVal strTerms As String, _
                                              ByVal sngTaxRate As Single, _
                                              ByVal decShipping As Decimal, _
                                              ByVal strFreight As String, _
                                              ByVal dtRequiredDate As System.Nullable(Of DateTime), _
                                              ByVal strConfirmingTo As String, _
                                              ByVal strRemarks As String, _
                                              ByVal intSupplierID As Integer, _
                                              ByVal intOtherStoreID As Integer, _
                                              ByVal intCurrencyID As Integer, _
                                              ByVal dblExchangeRate As Double, _
                                              ByVal intOtherPOID As Integer, _
                                              ByVal intInventoryLocation As Integer, _
                                              ByVal blnIsPlaced As Boolean, _
                                              ByVal dtDatePlaced As System.Nullable(Of DateTime), _
                                              ByVal intBatchNumber As Integer, _
                                              ByVal decEstShipping As Decimal, _
                                              ByVal decCurrentShipping As Decimal, _
                                              ByVal decEstOtherFees As Decimal, _
                                              ByVal decCurrentOtherFees As Decimal, _
                                              ByVal decOtherFees As Decimal, _
                                              ByVal intCostDistributionMethod As Integer, _
                                              ByVal intParentPOId As Integer, _
                                              ByVal intRootPOId As Integer, _
                                              ByVal intOriginPOId As Integer, _
                                              ByVal strMasterPO As String, _
                                              ByVal intDiscrepancyStatus As Integer)

        ' The connection must already be open, because the command is built on it as given and
        ' nothing here opens or closes it. This overload attaches no transaction, so ADO.NET
        ' rejects the command if the connection has a transaction pending. Callers working inside
        ' a transaction need one of the overloads that take an SqlTransaction.
        Try

            ' Insert SQL ---------------------------------------------------------------------------

            Const strSQL As String = "INSERT INTO [PurchaseOrder] " & _
                            "([LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], " & _
                            "[DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
                            "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                            "[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
                            "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], " & _
                            "[CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
                            "[OriginPOId], [MasterPO], [DiscrepancyStatus]) " & _
                            "VALUES (@LastUpdated, @POTitle, @POType, @StoreID, @WorksheetID, @ID, @PONumber, @Status, " & _
                            "@DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, " & _
                            "@Shipping, @Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, " & _
                            "@OtherStoreID, @CurrencyID, @ExchangeRate, @OtherPOID, @InventoryLocation, " & _
                            "@IsPlaced, @DatePlaced, @BatchNumber, @EstShipping, @CurrentShipping, @EstOtherFees, " & _
                            "@CurrentOtherFees, @OtherFees, @CostDistributionMethod, @ParentPOId, @RootPOId, " & _
                            "@OriginPOId, @MasterPO, @DiscrepancyStatus)"

            ' Using disposes the command on every exit path, including an exception. The
            ' connection passed in is not disposed and stays usable for later calls.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)

                ' Every name added in this block must match a placeholder in strSQL exactly.
                ' SqlClient binds by name, so the order of the Add calls does not matter, but a
                ' misspelled or missing name makes the server reject the statement.
                With cmdToExecute

                    ' The timeout is in seconds. A single-row insert that waits longer than 15
                    ' seconds, for example behind a lock, fails with a SqlException that the
                    ' general handler below wraps.
                    .CommandTimeout = 15

                    ' Add parameters and values
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' NVarChar is added without a size, so SqlClient derives the length from the
                    ' value on each call. Any column length limit is checked by the server when
                    ' the statement runs, not here.
                    .Parameters.Add("@POTitle", SqlDbType.NVarChar).Value = strPOTitle
                    .Parameters.Add("@POType", SqlDbType.Int).Value = intPOType
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                    ' The caller supplies the key here. Unlike the Function overload, this one
                    ' reads back no generated identity.
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
                    ' Short covers -32768 to 32767, the same range as SQL smallint, so any status
                    ' value passes without overflow.
                    .Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                    ' SQL datetime has a narrower range than .NET DateTime. A value such as
                    ' DateTime.MinValue is accepted by this assignment but fails when the command
                    ' executes.
                    .Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                    ' Strings go in exactly as given. Unlike the two optional dates below, a
                    ' Nothing string is not turned into DBNull here.
                    .Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
                    .Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                    .Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                    .Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
                    .Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                    .Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                    ' Single is sent as SQL real, a 4-byte float. A rate such as 0.0825 is
                    ' therefore stored as its nearest single-precision value, not exactly.
                    .Parameters.Add("@TaxRate", SqlDbType.Real).Value = sngTaxRate
                    ' Decimal goes to SQL money, which keeps four decimal places. This method does
                    ' no rounding of its own before sending the amount.
                    .Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                    .Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                    ' A Nullable(Of DateTime) with no value tests as Nothing, so an empty required
                    ' date is written as SQL NULL; otherwise the boxed DateTime is passed. Both
                    ' branches add the same name, so exactly one @RequiredDate exists either way.
                    If (dtRequiredDate Is Nothing) Then
                        .Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
                    End If
                    .Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
                    .Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
                    ' Integer keys such as this are written as passed, with no check that the
                    ' referenced row exists. Any foreign-key rule is left to the database.
                    .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    .Parameters.Add("@OtherStoreID", SqlDbType.Int).Value = intOtherStoreID
                    .Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                    ' Double maps to SQL float, which is 8 bytes wide, so the exchange rate keeps
                    ' full double precision on the way in.
                    .Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    .Parameters.Add("@OtherPOID", SqlDbType.Int).Value = intOtherPOID
                    .Parameters.Add("@InventoryLocation", SqlDbType.Int).Value = intInventoryLocation
                    ' Boolean becomes a bit: True is stored as 1 and False as 0.
                    .Parameters.Add("@IsPlaced", SqlDbType.Bit).Value = blnIsPlaced
                    ' DatePlaced follows the same null rule as RequiredDate. It is handled
                    ' independently of blnIsPlaced, so a placed order may still carry a NULL date
                    ' and an unplaced one a date.
                    If (dtDatePlaced Is Nothing) Then
                        .Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = dtDatePlaced
                    End If
                    .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' The five fee and shipping amounts from here on all use money, like
                    ' @Shipping, so the same four-decimal storage applies to each.
                    .Parameters.Add("@EstShipping", SqlDbType.Money).Value = decEstShipping
                    .Parameters.Add("@CurrentShipping", SqlDbType.Money).Value = decCurrentShipping
                    .Parameters.Add("@EstOtherFees", SqlDbType.Money).Value = decEstOtherFees
                    .Parameters.Add("@CurrentOtherFees", SqlDbType.Money).Value = decCurrentOtherFees
                    .Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
                    .Parameters.Add("@CostDistributionMethod", SqlDbType.Int).Value = intCostDistributionMethod
                    ' ParentPOId, RootPOId and OriginPOId are stored as given. Nothing here checks
                    ' that they point at existing orders or agree with one another.
                    .Parameters.Add("@ParentPOId", SqlDbType.Int).Value = intParentPOId
                    .Parameters.Add("@RootPOId", SqlDbType.Int).Value = intRootPOId
                    .Parameters.Add("@OriginPOId", SqlDbType.Int).Value = intOriginPOId
                    .Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                    ' This is the last of 41 parameters, one per placeholder in the VALUES list.
                    ' Adding a column means editing the signature, the column list, the VALUES
                    ' list and this block together, in all three overloads.
                    .Parameters.Add("@DiscrepancyStatus", SqlDbType.Int).Value = intDiscrepancyStatus

                    ' Execute the query 
                    .ExecuteNonQuery()

                End With

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' Pass on unchanged
            Throw

        Catch exc As Exception

            ' Failed
            Throw New ApplicationException("clsDbPurchaseOrder.Insert: Error inserting record " & _
                                           "to table ""PurchaseOrder"": " & exc.Message, exc)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a row without [ID] inside the caller's transaction and returns the identity value
    ''' the server generated for it; for example, if the server assigns 1042, the method returns
    ''' 1042. The transaction must belong to scConnection and still be open. The caller commits or
    ''' rolls back: a failure here is rethrown wrapped, but nothing is undone. The parameter list
    ''' has no intID, which is what separates it from the third overload apart from the return
    ''' value.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                   ByVal stTransaction As SqlTransaction, _
                                   ByVal dtLastUpdated As System.DateTime, _
                                   ByVal strPOTitle As String, _
                                   ByVal intPOType As Integer, _
                                   ByVal intStoreID As Integer, _
                                   ByVal intWorksheetID As Integer, _
                                   ByVal strPONumber As String, _
                                   ByVal shtStatus As Short, _
                                   ByVal dtDateCreated As System.DateTime, _
                                   ByVal strTo As String, _
                                   ByVal strShipTo As String, _
                                   ByVal strRequisitioner As String, _
                                   ByVal strShipVia As String, _
                                   ByVal strFOBPoint As String, _
                                   ByVal strTerms As String, _
                                   ByVal sngTaxRate As Single, _
                                   ByVal decShipping As Decimal, _
                                   ByVal strFreight As String, _
                                   ByVal dtRequiredDate As System.Nullable(Of DateTime), _
                                   ByVal strConfirmingTo As String, _
                                   ByVal strRemarks As String, _
                                   ByVal intSupplierID As Integer, _
                                   ByVal intOtherStoreID As Integer, _
                                   ByVal intCurrencyID As Integer, _
                                   ByVal dblExchangeRate As Double, _
                                   ByVal intOtherPOID As Integer, _
                                   ByVal intInventoryLocation As Integer, _
                                   ByVal blnIsPlaced As Boolean, _
                                   ByVal dtDatePlaced As System.Nullable(Of DateTime), _
                                   ByVal intBatchNumber As Integer, _
                                   ByVal decEstShipping As Decimal, _
                                   ByVal decCurrentShipping As Decimal, _
                                   ByVal decEstOtherFees As Decimal, _
                                   ByVal decCurrentOtherFees As Decimal, _
                                   ByVal decOtherFees As Decimal, _
                                   ByVal intCostDistributionMethod As Integer, _
                                   ByVal intParentPOId As Integer, _
                                   ByVal intRootPOId As Integer, _
                                   ByVal intOriginPOId As Integer, _
                                   ByVal strMasterPO As String, _
                                   ByVal intDiscrepancyStatus As Integer) As Integer

        ' Both commands below share scConnection and stTransaction, so the identity read runs in
        ' the same session as the insert. If either command fails, the transaction is left as it
        ' is for the caller to roll back.
        Try

            ' Insert SQL ---------------------------------------------------------------------------

            Const strSQL As String = "INSERT INTO [PurchaseOrder] " & _
                            "([LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [PONumber], [Status], " & _
                            "[DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
                            "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                            "[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
                            "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], " & _
                            "[CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
                            "[OriginPOId], [MasterPO], [DiscrepancyStatus]) " & _
                            "VALUES (@LastUpdated, @POTitle, @POType, @StoreID, @WorksheetID, @PONumber, @Status, " & _
                            "@DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, " & _
                            "@Shipping, @Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, " & _
                            "@OtherStoreID, @CurrencyID, @ExchangeRate, @OtherPOID, @InventoryLocation, " & _
                            "@IsPlaced, @DatePlaced, @BatchNumber, @EstShipping, @CurrentShipping, @EstOtherFees, " & _
                            "@CurrentOtherFees, @OtherFees, @CostDistributionMethod, @ParentPOId, @RootPOId, " & _
                            "@OriginPOId, @MasterPO, @DiscrepancyStatus)"

            ' Passing stTransaction enlists the command in the caller's transaction, which ADO.NET
            ' requires whenever the connection has one pending. A transaction from another
            ' connection is rejected when the command executes.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                With cmdToExecute

                    ' Each of the two commands in this method has its own 15-second limit, so the
                    ' method can wait up to about 30 seconds in total before failing.
                    .CommandTimeout = 15

                    ' Add parameters and values
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' @ID is absent here, in step with the column list, which leaves the key for
                    ' the server to assign and for @@Identity to report below.
                    .Parameters.Add("@POTitle", SqlDbType.NVarChar).Value = strPOTitle
                    .Parameters.Add("@POType", SqlDbType.Int).Value = intPOType
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                    .Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
                    .Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                    .Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                    .Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
                    .Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                    .Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                    .Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
                    .Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                    .Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                    .Parameters.Add("@TaxRate", SqlDbType.Real).Value = sngTaxRate
                    .Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                    .Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                    ' The null handling is the same as in the first overload: only a Nullable
                    ' without a value becomes DBNull.
                    If (dtRequiredDate Is Nothing) Then
                        .Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
                    End If
                    .Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
                    .Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
                    .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    .Parameters.Add("@OtherStoreID", SqlDbType.Int).Value = intOtherStoreID
                    .Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                    .Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    .Parameters.Add("@OtherPOID", SqlDbType.Int).Value = intOtherPOID
                    .Parameters.Add("@InventoryLocation", SqlDbType.Int).Value = intInventoryLocation
                    ' As in the other overloads, True is sent as 1 and False as 0.
                    .Parameters.Add("@IsPlaced", SqlDbType.Bit).Value = blnIsPlaced
                    If (dtDatePlaced Is Nothing) Then
                        .Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = dtDatePlaced
                    End If
                    .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    .Parameters.Add("@EstShipping", SqlDbType.Money).Value = decEstShipping
                    .Parameters.Add("@CurrentShipping", SqlDbType.Money).Value = decCurrentShipping
                    .Parameters.Add("@EstOtherFees", SqlDbType.Money).Value = decEstOtherFees
                    .Parameters.Add("@CurrentOtherFees", SqlDbType.Money).Value = decCurrentOtherFees
                    .Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
                    .Parameters.Add("@CostDistributionMethod", SqlDbType.Int).Value = intCostDistributionMethod
                    .Parameters.Add("@ParentPOId", SqlDbType.Int).Value = intParentPOId
                    .Parameters.Add("@RootPOId", SqlDbType.Int).Value = intRootPOId
                    .Parameters.Add("@OriginPOId", SqlDbType.Int).Value = intOriginPOId
                    .Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                    ' This block holds 40 parameters in all, one per VALUES placeholder. Keep this
                    ' count and the column list in step with the first and third overloads, which
                    ' each carry one more for @ID.
                    .Parameters.Add("@DiscrepancyStatus", SqlDbType.Int).Value = intDiscrepancyStatus

                    ' Execute the query 
                    .ExecuteNonQuery()

                End With

            End Using

            ' retrieve the ID value of the record just inserted
            Using cmdIdentity As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity query gets its own 15-second timeout, independent of the insert
                ' above.
                cmdIdentity.CommandTimeout = 15
                ' @@Identity returns the last identity value made in this session in any scope,
                ' typed as numeric. ExecuteScalar therefore yields a boxed Decimal, which CType
                ' narrows to Integer, so 1042D becomes 1042. The query must run on the same
                ' connection right after the insert; any other insert in between, including one
                ' made by a trigger, changes the value. If the session has no identity value, the
                ' result is DBNull, CType throws, and the handler wraps the error.
                Insert = CType(cmdIdentity.ExecuteScalar, Integer)
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException

            ' Pass on unchanged
            Throw

        Catch exc As Exception

            ' Failed
            Throw New ApplicationException("clsDbPurchaseOrder.Insert: Error inserting record " & _
                                           "to table ""PurchaseOrder"": " & exc.Message, exc)

        End Try

    End Function

    ' Insert a new record to PurchaseOrder table
    '
    ' Data travels in one direction - from outside this method to the DB
    ' therefore, *only* input parameters are required
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                                   ByVal stTransaction As SqlTransaction, _
                                   ByVal dtLastUpdated As System.DateTime, _
                                   ByVal strPOTitle As String, _
                                   ByVal intPOType As Integer, _
                                   ByVal intStoreID As Integer, _
                                   ByVal intWorksheetID As Integer, _
                                   ByVal intID As Integer, _
                                   ByVal strPONumber As String, _
                                   ByVal shtStatus As Short, _
                                   ByVal dtDateCreated As System.DateTime, _
                                   ByVal strTo As String, _
                                   ByVal strShipTo As String, _
                                   ByVal strRequisitioner As String, _
                                   ByVal strShipVia As String, _
                                   ByVal strFOBPoint As String, _
                                   ByVal strTerms As String, _
                                   ByVal sngTaxRate As Single, _
                                   ByVal decShipping As Decimal, _
                                   ByVal strFreight As String, _
                                   ByVal dtRequiredDate As System.Nullable(Of DateTime), _
                                   ByVal strConfirmingTo As String, _
                                   ByVal strRemarks As String, _
                                   ByVal intSupplierID As Integer, _
                                   ByVal intOtherStoreID As Integer, _
                                   ByVal intCurrencyID As Integer, _
                                   ByVal dblExchangeRate As Double, _
                                   ByVal intOtherPOID As Integer, _
                                   ByVal intInventoryLocation As Integer, _
                                   ByVal blnIsPlaced As Boolean, _
                                   ByVal dtDatePlaced As System.Nullable(Of DateTime), _
                                   ByVal intBatchNumber As Integer, _
                                   ByVal decEstShipping As Decimal, _
                                   ByVal decCurrentShipping As Decimal, _
                                   ByVal decEstOtherFees As Decimal, _
                                   ByVal decCurrentOtherFees As Decimal, _
                                   ByVal decOtherFees As Decimal, _
                                   ByVal intCostDistributionMethod As Integer, _
                                   ByVal intParentPOId As Integer, _
                                   ByVal intRootPOId As Integer, _
                                   ByVal intOriginPOId As Integer, _
                                   ByVal strMasterPO As String, _
                                   ByVal intDiscrepancyStatus As Integer)

        ' This overload uses the same statement and parameters as the first, including the
        ' caller-supplied @ID, but runs within stTransaction, so the row becomes permanent only
        ' when the caller commits. The ThreadAbortException catch must stay ahead of the general
        ' one. VB tries Catch clauses in order, and the general clause would otherwise wrap the
        ' abort in an ApplicationException.
        Try

            ' Insert SQL ---------------------------------------------------------------------------

            Const strSQL As String = "INSERT INTO [PurchaseOrder] " & _
                        "([LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], " & _
                        "[DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
                        "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                        "[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
                        "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], " & _
                        "[CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
                        "[OriginPOId], [MasterPO], [DiscrepancyStatus]) " & _
                        "VALUES (@LastUpdated, @POTitle, @POType, @StoreID, @WorksheetID, @ID, @PONumber, @Status, " & _
                        "@DateCreated, @To, @ShipTo, @Requisitioner, @ShipVia, @FOBPoint, @Terms, @TaxRate, " & _
                        "@Shipping, @Freight, @RequiredDate, @ConfirmingTo, @Remarks, @SupplierID, " & _
                        "@OtherStoreID, @CurrencyID, @ExchangeRate, @OtherPOID, @InventoryLocation, " & _
                        "@IsPlaced, @DatePlaced, @BatchNumber, @EstShipping, @CurrentShipping, @EstOtherFees, " & _
                        "@CurrentOtherFees, @OtherFees, @CostDistributionMethod, @ParentPOId, @RootPOId, " & _
                        "@OriginPOId, @MasterPO, @DiscrepancyStatus)"

            ' The transaction must be on scConnection. An SqlTransaction from another connection,
            ' or one already committed or rolled back, makes the command fail, and the failure
            ' surfaces as the wrapped ApplicationException.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                With cmdToExecute

                    ' The 15 seconds limit only this insert. The caller's transaction can hold
                    ' locks taken here until it is committed or rolled back.
                    .CommandTimeout = 15

                    ' Add parameters and values
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' The values below go in the same types and order as in the first overload, so
                    ' a type change made there must be repeated here and in the Function overload.
                    .Parameters.Add("@POTitle", SqlDbType.NVarChar).Value = strPOTitle
                    .Parameters.Add("@POType", SqlDbType.Int).Value = intPOType
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Parameters.Add("@WorksheetID", SqlDbType.Int).Value = intWorksheetID
                    ' @ID is written explicitly, as in the first overload. The Function overload
                    ' leaves it out and reads the key back instead.
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@PONumber", SqlDbType.NVarChar).Value = strPONumber
                    .Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                    .Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                    .Parameters.Add("@To", SqlDbType.NVarChar).Value = strTo
                    .Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                    .Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                    .Parameters.Add("@ShipVia", SqlDbType.NVarChar).Value = strShipVia
                    .Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                    .Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
                    ' Single to SQL real, as above, so the tax rate keeps single precision only.
                    .Parameters.Add("@TaxRate", SqlDbType.Real).Value = sngTaxRate
                    .Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                    .Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                    ' Only a Nullable with no value is turned into DBNull; any DateTime it holds
                    ' is passed through and must fit SQL datetime's range.
                    If (dtRequiredDate Is Nothing) Then
                        .Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
                    End If
                    .Parameters.Add("@ConfirmingTo", SqlDbType.NVarChar).Value = strConfirmingTo
                    .Parameters.Add("@Remarks", SqlDbType.NVarChar).Value = strRemarks
                    .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    .Parameters.Add("@OtherStoreID", SqlDbType.Int).Value = intOtherStoreID
                    .Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                    ' Double to SQL float keeps the full precision of the exchange rate.
                    .Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    .Parameters.Add("@OtherPOID", SqlDbType.Int).Value = intOtherPOID
                    .Parameters.Add("@InventoryLocation", SqlDbType.Int).Value = intInventoryLocation
                    .Parameters.Add("@IsPlaced", SqlDbType.Bit).Value = blnIsPlaced
                    ' DatePlaced is nullable independently of blnIsPlaced, exactly as in the other
                    ' two overloads.
                    If (dtDatePlaced Is Nothing) Then
                        .Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@DatePlaced", SqlDbType.DateTime).Value = dtDatePlaced
                    End If
                    .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    .Parameters.Add("@EstShipping", SqlDbType.Money).Value = decEstShipping
                    .Parameters.Add("@CurrentShipping", SqlDbType.Money).Value = decCurrentShipping
                    .Parameters.Add("@EstOtherFees", SqlDbType.Money).Value = decEstOtherFees
                    .Parameters.Add("@CurrentOtherFees", SqlDbType.Money).Value = decCurrentOtherFees
                    ' The money columns here accept the Decimal values as given; the server
                    ' enforces money's range and scale.
                    .Parameters.Add("@OtherFees", SqlDbType.Money).Value = decOtherFees
                    .Parameters.Add("@CostDistributionMethod", SqlDbType.Int).Value = intCostDistributionMethod
                    .Parameters.Add("@ParentPOId", SqlDbType.Int).Value = intParentPOId
                    .Parameters.Add("@RootPOId", SqlDbType.Int).Value = intRootPOId
                    .Parameters.Add("@OriginPOId", SqlDbType.Int).Value = intOriginPOId
                    .Parameters.Add("@MasterPO", SqlDbType.NVarChar).Value = strMasterPO
                    ' This is the last of 41 parameters, matching the 41 placeholders in strSQL. A
                    ' missing or extra name makes ExecuteNonQuery fail and surface as the wrapped
                    ' exception.
                    .Parameters.Add("@DiscrepancyStatus", SqlDbType.Int).Value = intDiscrepancyStatus

                    ' Execute the query 
                    .ExecuteNonQuery()

                End With

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' Pass on unchanged
            Throw

        Catch exc As Exception

            ' Failed
            Throw New ApplicationException("clsDbPurchaseOrder.Insert: Error inserting record " & _
                                           "to table ""PurchaseOrder"": " & exc.Message, exc)

        End Try

    End Sub


End Class
