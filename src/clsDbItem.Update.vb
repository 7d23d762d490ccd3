' Writes an Item row back to SQL Server through two Update overloads that share the same
' connection handling, timeout and error wrapping. The first takes a value for every column as a
' typed argument and runs a fixed UPDATE that overwrites the whole row matched by ID. In that
' overload, empty nullable dates and flags, and Nothing for the notes and number-format strings,
' become SQL NULL. The second takes only the columns the caller supplies as SqlParameter objects
' and builds its SET list from their names, so only those columns change. Both open a fresh
' connection per call, run one statement, and rethrow any failure other than a thread abort as an
' ApplicationException that keeps the original as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItem

   '''<summary>Save to database.</summary>
   Friend Shared Sub Update(ByVal strBinLocation As String, _
                                      ByVal decBuydownPrice As Decimal, _
                                      ByVal dblBuydownQuantity As Double, _
                                      ByVal decCommissionAmount As Decimal, _
                                      ByVal decCommissionMaximum As Decimal, _
                                      ByVal intCommissionMode As Int32, _
                                      ByVal sngCommissionPercentProfit As Single, _
                                      ByVal sngCommissionPercentSale As Single, _
                                      ByVal strDescription As String, _
                                      ByVal blnFoodStampable As Boolean, _
                                      ByVal intHQID As Int32, _
                                      ByVal blnItemNotDiscountable As Boolean, _
                                      ByVal dtLastReceived As Date?, _
                                      ByVal dtLastUpdated As Date, _
                                      ByVal strNotes As String, _
                                      ByVal dblQuantityCommitted As Double, _
                                      ByVal intSerialNumberCount As Int32, _
                                      ByVal dblTareWeightPercent As Double, _
                                      ByVal intID As Int32, _
                                      ByVal strItemLookupCode As String, _
                                      ByVal intDepartmentID As Int32, _
                                      ByVal intCategoryID As Int32, _
                                      ByVal intMessageID As Int32, _
                                      ByVal decPrice As Decimal, _
                                      ByVal decPriceA As Decimal, _
                                      ByVal decPriceB As Decimal, _
                                      ByVal decPriceC As Decimal, _
                                      ByVal decSalePrice As Decimal, _
                                      ByVal dtSaleStartDate As Date?, _
                                      ByVal dtSaleEndDate As Date?, _
                                      ByVal intQuantityDiscountID As Int32, _
                                      ByVal intTaxID As Int32, _
                                      ByVal shtItemType As Int16, _
                                      ByVal decCost As Decimal, _
                                      ByVal dblQuantity As Double, _
                                      ByVal dblReorderPoint As Double, _
                                      ByVal dblRestockLevel As Double, _
                                      ByVal dblTareWeight As Double, _
                                      ByVal intSupplierID As Int32, _
                                      ByVal intTagAlongItem As Int32, _
                                      ByVal dblTagAlongQuantity As Double, _
                                      ByVal intParentItem As Int32, _
                                      ByVal dblParentQuantity As Double, _
                                      ByVal shtBarcodeFormat As Int16, _
                                      ByVal decPriceLowerBound As Decimal, _
                                      ByVal decPriceUpperBound As Decimal, _
                                      ByVal strPictureName As String, _
                                      ByVal dtLastSold As Date?, _
                                      ByVal strExtendedDescription As String, _
                                      ByVal strSubDescription1 As String, _
                                      ByVal strSubDescription2 As String, _
                                      ByVal strSubDescription3 As String, _
                                      ByVal strUnitOfMeasure As String, _
                                      ByVal intSubCategoryID As Int32, _
                                      ByVal blnQuantityEntryNotAllowed As Boolean, _
                                      ByVal blnPriceMustBeEntered As Boolean, _
                                      ByVal strBlockSalesReason As String, _
                                      ByVal dtBlockSalesAfterDate As Date?, _
                                      ByVal dblWeight As Double, _
                                      ByVal blnTaxable As Boolean, _
                                      ByVal dtBlockSalesBeforeDate As Date?, _
                                      ByVal decLastCost As Decimal, _
                                      ByVal decReplacementCost As Decimal, _
                                      ByVal blnWebItem As Boolean, _
                                      ByVal intBlockSalesType As Int32, _
                                      ByVal intBlockSalesScheduleID As Int32, _
                                      ByVal intSaleType As Int32, _
                                      ByVal intSaleScheduleID As Int32, _
                                      ByVal blnConsignment As Boolean, _
                                      ByVal blnInactive As Boolean, _
                                      ByVal dtLastCounted As Date?, _
                                      ByVal blnDoNotOrder As Boolean, _
                                      ByVal decMSRP As Decimal, _
                                      ByVal dtDateCreated As Date, _
                                      ByVal strContent As String, _
                                      ByVal strUsuallyShip As String, _
                                      ByVal strNumberFormat As String, _
                                      ByVal blnItemCannotBeRet As Boolean?, _
                                      ByVal blnItemCannotBeSold As Boolean?, _
                                      ByVal blnIsAutogenerated As Boolean?, _
                                      ByVal blnIsGlobalvoucher As Boolean, _
                                      ByVal blnDeleteZeroBalanceEntry As Boolean?, _
                                      ByVal intTenderID As Int32)
      ' Fixed statement that assigns every column named in the argument list in one pass, so a
      ' caller must pass current values even for columns it does not mean to change. An argument
      ' left at its default, such as 0, False or Nothing, overwrites the stored value. intID
      ' appears only in the WHERE clause, so the row's ID is never changed. Placeholder names here
      ' must match the names added to oCommand.Parameters below. SqlClient binds by name rather
      ' than by position, which is why the Add order below can differ from this SET order.
      Const cstrSqlUpdate As String = "UPDATE [Item]" & _
                                      " SET" & _
                                      " [BinLocation] = @BinLocation," & _
                                      " [BuydownPrice] = @BuydownPrice," & _
                                      " [BuydownQuantity] = @BuydownQuantity," & _
                                      " [CommissionAmount] = @CommissionAmount," & _
                                      " [CommissionMaximum] = @CommissionMaximum," & _
                                      " [CommissionMode] = @CommissionMode," & _
                                      " [CommissionPercentProfit] = @CommissionPercentProfit," & _
                                      " [CommissionPercentSale] = @CommissionPercentSale," & _
                                      " [Description] = @Description," & _
                                      " [FoodStampable] = @FoodStampable," & _
                                      " [HQID] = @HQID," & _
                                      " [ItemNotDiscountable] = @ItemNotDiscountable," & _
                                      " [LastReceived] = @LastReceived," & _
                                      " [LastUpdated] = @LastUpdated," & _
                                      " [Notes] = @Notes," & _
                                      " [QuantityCommitted] = @QuantityCommitted," & _
                                      " [SerialNumberCount] = @SerialNumberCount," & _
                                      " [TareWeightPercent] = @TareWeightPercent," & _
                                      " [ItemLookupCode] = @ItemLookupCode," & _
                                      " [DepartmentID] = @DepartmentID," & _
                                      " [CategoryID] = @CategoryID," & _
                                      " [MessageID] = @MessageID," & _
                                      " [Price] = @Price," & _
                                      " [PriceA] = @PriceA," & _
                                      " [PriceB] = @PriceB," & _
                                      " [PriceC] = @PriceC," & _
                                      " [SalePrice] = @SalePrice," & _
                                      " [SaleStartDate] = @SaleStartDate," & _
                                      " [SaleEndDate] = @SaleEndDate," & _
                                      " [QuantityDiscountID] = @QuantityDiscountID," & _
                                      " [TaxID] = @TaxID," & _
                                      " [ItemType] = @ItemType," & _
                                      " [Cost] = @Cost," & _
                                      " [Quantity] = @Quantity," & _
                                      " [ReorderPoint] = @ReorderPoint," & _
                                      " [RestockLevel] = @RestockLevel," & _
                                      " [TareWeight] = @TareWeight," & _
                                      " [SupplierID] = @SupplierID," & _
                                      " [TagAlongItem] = @TagAlongItem," & _
                                      " [TagAlongQuantity] = @TagAlongQuantity," & _
                                      " [ParentItem] = @ParentItem," & _
                                      " [ParentQuantity] = @ParentQuantity," & _
                                      " [BarcodeFormat] = @BarcodeFormat," & _
                                      " [PriceLowerBound] = @PriceLowerBound," & _
                                      " [PriceUpperBound] = @PriceUpperBound," & _
                                      " [PictureName] = @PictureName," & _
                                      " [LastSold] = @LastSold," & _
                                      " [ExtendedDescription] = @ExtendedDescription," & _
                                      " [SubDescription1] = @SubDescription1," & _
                                      " [SubDescription2] = @SubDescription2," & _
                                      " [SubDescription3] = @SubDescription3," & _
                                      " [UnitOfMeasure] = @UnitOfMeasure," & _
                                      " [SubCategoryID] = @SubCategoryID," & _
                                      " [QuantityEntryNotAllowed] = @QuantityEntryNotAllowed," & _
                                      " [PriceMustBeEntered] = @PriceMustBeEntered," & _
                                      " [BlockSalesReason] = @BlockSalesReason," & _
                                      " [BlockSalesAfterDate] = @BlockSalesAfterDate," & _
                                      " [Weight] = @Weight," & _
                                      " [Taxable] = @Taxable," & _
                                      " [BlockSalesBeforeDate] = @BlockSalesBeforeDate," & _
                                      " [LastCost] = @LastCost," & _
                                      " [ReplacementCost] = @ReplacementCost," & _
                                      " [WebItem] = @WebItem," & _
                                      " [BlockSalesType] = @BlockSalesType," & _
                                      " [BlockSalesScheduleID] = @BlockSalesScheduleID," & _
                                      " [SaleType] = @SaleType," & _
                                      " [SaleScheduleID] = @SaleScheduleID," & _
                                      " [Consignment] = @Consignment," & _
                                      " [Inactive] = @Inactive," & _
                                      " [LastCounted] = @LastCounted," & _
                                      " [DoNotOrder] = @DoNotOrder," & _
                                      " [MSRP] = @MSRP," & _
                                      " [DateCreated] = @DateCreated," & _
                                      " [Content] = @Content," & _
                                      " [UsuallyShip] = @UsuallyShip," & _
                                      " [NumberFormat] = @NumberFormat," & _
                                      " [ItemCannotBeRet] = @ItemCannotBeRet," & _
                                      " [ItemCannotBeSold] = @ItemCannotBeSold," & _
                                      " [IsAutogenerated] = @IsAutogenerated," & _
                                      " [IsGlobalvoucher] = @IsGlobalvoucher," & _
                                      " [DeleteZeroBalanceEntry] = @DeleteZeroBalanceEntry," & _
                                      " [TenderID] = @TenderID" & _
                                      " WHERE [ID] = @ID"
      ' All database work sits inside this Try so that connection, parameter and execution errors
      ' reach the same pair of handlers at the end.
      Try
         ' A new connection is made for each call. The nested Using blocks dispose the command and
         ' the connection even when ExecuteNonQuery throws, so a failed update does not leave a
         ' connection open.
         Using oData As New SqlConnection( _
            Settings.RmsConnectionString)
            ' The connection must be open before ExecuteNonQuery. Opening it before the command is
            ' built means an unreachable server fails here, before any parameters are prepared.
            oData.Open()
            Using oCommand As New SqlCommand( _
               cstrSqlUpdate, oData)
               With oCommand
                  ' CommandTimeout is in seconds. A statement still running after 15 seconds is
                  ' cancelled and raises a SqlException, which the general Catch below wraps.
                  .CommandTimeout = 15
                  ' @ID is added first but feeds only the WHERE clause. If no row has this ID, the
                  ' UPDATE affects zero rows and no error is raised.
                  .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                  ' Only strNotes and strNumberFormat are checked for Nothing; this and the other
                  ' string arguments are assigned exactly as given. NVarChar with no explicit size
                  ' lets SqlClient take the length from the value.
                  .Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                  ' Parameter types follow the argument's .NET type: Decimal amounts go out as
                  ' Money, Double quantities as Float, Single percentages as Real, Int16 codes as
                  ' SmallInt and Booleans as Bit.
                  .Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice
                  .Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity
                  .Parameters.Add("@CommissionAmount", SqlDbType.Money).Value = decCommissionAmount
                  .Parameters.Add("@CommissionMaximum", SqlDbType.Money).Value = decCommissionMaximum
                  .Parameters.Add("@CommissionMode", SqlDbType.Int).Value = intCommissionMode
                  .Parameters.Add("@CommissionPercentProfit", SqlDbType.Real).Value = sngCommissionPercentProfit
                  .Parameters.Add("@CommissionPercentSale", SqlDbType.Real).Value = sngCommissionPercentSale
                  .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                  .Parameters.Add("@FoodStampable", SqlDbType.Bit).Value = blnFoodStampable
                  .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                  .Parameters.Add("@ItemNotDiscountable", SqlDbType.Bit).Value = blnItemNotDiscountable
                  ' An empty Date? is sent as DBNull.Value so the column becomes SQL NULL.
                  ' Assigning the empty nullable itself would box to Nothing, which SqlClient does
                  ' not send as NULL. The same HasValue test repeats below for the other nullable
                  ' dates and the nullable flags.
                  If Not dtLastReceived.HasValue Then
                     .Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
                  Else
                     ' HasValue is True in this branch, so boxing dtLastReceived into the
                     ' Object-typed Value yields the underlying Date rather than a nullable
                     ' wrapper.
                     .Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
                  End If
                  ' dtLastUpdated is a plain Date and is written on every call. SqlDbType.DateTime
                  ' cannot hold years before 1753, so an unset Date (year 1) makes the execute
                  ' fail with an overflow, which the Catch wraps.
                  .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                  ' Nothing in strNotes stores SQL NULL; any other string, including an empty one,
                  ' is stored as given.
                  If (strNotes Is Nothing) Then
                     .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                  Else
                     .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                  End If
                  .Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted
                  .Parameters.Add("@SerialNumberCount", SqlDbType.Int).Value = intSerialNumberCount
                  .Parameters.Add("@TareWeightPercent", SqlDbType.Float).Value = dblTareWeightPercent
                  .Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                  .Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                  .Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                  .Parameters.Add("@MessageID", SqlDbType.Int).Value = intMessageID
                  .Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                  .Parameters.Add("@PriceA", SqlDbType.Money).Value = decPriceA
                  .Parameters.Add("@PriceB", SqlDbType.Money).Value = decPriceB
                  .Parameters.Add("@PriceC", SqlDbType.Money).Value = decPriceC
                  .Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice
                  ' The sale start and end dates are nulled independently of each other. Their
                  ' order is not checked, so whatever pair the caller passes is stored, including
                  ' one date set and the other NULL.
                  If Not dtSaleStartDate.HasValue Then
                     .Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                  Else
                     .Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
                  End If
                  If Not dtSaleEndDate.HasValue Then
                     .Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                  Else
                     .Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
                  End If
                  .Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
                  .Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                  ' @ItemType and @BarcodeFormat are the SmallInt columns, fed from Int16
                  ' arguments so the value needs no narrowing conversion.
                  .Parameters.Add("@ItemType", SqlDbType.SmallInt).Value = shtItemType
                  .Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                  .Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                  .Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                  .Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                  .Parameters.Add("@TareWeight", SqlDbType.Float).Value = dblTareWeight
                  .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                  .Parameters.Add("@TagAlongItem", SqlDbType.Int).Value = intTagAlongItem
                  .Parameters.Add("@TagAlongQuantity", SqlDbType.Float).Value = dblTagAlongQuantity
                  .Parameters.Add("@ParentItem", SqlDbType.Int).Value = intParentItem
                  .Parameters.Add("@ParentQuantity", SqlDbType.Float).Value = dblParentQuantity
                  .Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                  .Parameters.Add("@PriceLowerBound", SqlDbType.Money).Value = decPriceLowerBound
                  .Parameters.Add("@PriceUpperBound", SqlDbType.Money).Value = decPriceUpperBound
                  ' strPictureName has no Nothing check, unlike strNotes and strNumberFormat.
                  .Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                  ' LastSold follows the same rule as the other nullable dates: no value gives
                  ' NULL, otherwise the Date is stored.
                  If Not dtLastSold.HasValue Then
                     .Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
                  Else
                     .Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
                  End If
                  .Parameters.Add("@ExtendedDescription", SqlDbType.NVarChar).Value = strExtendedDescription
                  .Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                  .Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                  .Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                  .Parameters.Add("@UnitOfMeasure", SqlDbType.NVarChar).Value = strUnitOfMeasure
                  .Parameters.Add("@SubCategoryID", SqlDbType.Int).Value = intSubCategoryID
                  .Parameters.Add("@QuantityEntryNotAllowed", SqlDbType.Bit).Value = blnQuantityEntryNotAllowed
                  .Parameters.Add("@PriceMustBeEntered", SqlDbType.Bit).Value = blnPriceMustBeEntered
                  ' The block-sales reason is a plain string, while the two block-sales dates that
                  ' follow are nullable and can each be cleared to NULL on their own.
                  .Parameters.Add("@BlockSalesReason", SqlDbType.NVarChar).Value = strBlockSalesReason
                  ' An empty dtBlockSalesAfterDate clears the stored after-date. That is
                  ' independent of dtBlockSalesBeforeDate, which is handled a few lines below.
                  If Not dtBlockSalesAfterDate.HasValue Then
                     .Parameters.Add("@BlockSalesAfterDate", SqlDbType.DateTime).Value = DBNull.Value
                  Else
                     .Parameters.Add("@BlockSalesAfterDate", SqlDbType.DateTime).Value = dtBlockSalesAfterDate
                  End If
                  .Parameters.Add("@Weight", SqlDbType.Float).Value = dblWeight
                  .Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                  If Not dtBlockSalesBeforeDate.HasValue Then
                     .Parameters.Add("@BlockSalesBeforeDate", SqlDbType.DateTime).Value = DBNull.Value
                  Else
                     .Parameters.Add("@BlockSalesBeforeDate", SqlDbType.DateTime).Value = dtBlockSalesBeforeDate
                  End If
                  .Parameters.Add("@LastCost", SqlDbType.Money).Value = decLastCost
                  .Parameters.Add("@ReplacementCost", SqlDbType.Money).Value = decReplacementCost
                  .Parameters.Add("@WebItem", SqlDbType.Bit).Value = blnWebItem
                  .Parameters.Add("@BlockSalesType", SqlDbType.Int).Value = intBlockSalesType
                  .Parameters.Add("@BlockSalesScheduleID", SqlDbType.Int).Value = intBlockSalesScheduleID
                  .Parameters.Add("@SaleType", SqlDbType.Int).Value = intSaleType
                  .Parameters.Add("@SaleScheduleID", SqlDbType.Int).Value = intSaleScheduleID
                  .Parameters.Add("@Consignment", SqlDbType.Bit).Value = blnConsignment
                  ' Inactive is a non-nullable Boolean, so it is always written as 0 or 1.
                  .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                  If Not dtLastCounted.HasValue Then
                     .Parameters.Add("@LastCounted", SqlDbType.DateTime).Value = DBNull.Value
                  Else
                     .Parameters.Add("@LastCounted", SqlDbType.DateTime).Value = dtLastCounted
                  End If
                  .Parameters.Add("@DoNotOrder", SqlDbType.Bit).Value = blnDoNotOrder
                  .Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP
                  ' DateCreated is overwritten like any other column. A caller updating an
                  ' existing item must pass the stored creation date to keep it, and the year-1753
                  ' lower bound of SqlDbType.DateTime applies here too.
                  .Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                  .Parameters.Add("@Content", SqlDbType.NVarChar).Value = strContent
                  .Parameters.Add("@UsuallyShip", SqlDbType.NVarChar).Value = strUsuallyShip
                  ' strNumberFormat is the second of the two strings mapped to SQL NULL when
                  ' Nothing.
                  If (strNumberFormat Is Nothing) Then
                     .Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = DBNull.Value
                  Else
                     .Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = strNumberFormat
                  End If
                  ' The nullable Boolean flags map three states. No value gives NULL, and True or
                  ' False give bit 1 or 0. This repeats for ItemCannotBeSold, IsAutogenerated and
                  ' DeleteZeroBalanceEntry.
                  If Not blnItemCannotBeRet.HasValue Then
                     .Parameters.Add("@ItemCannotBeRet", SqlDbType.Bit).Value = DBNull.Value
                  Else
                     .Parameters.Add("@ItemCannotBeRet", SqlDbType.Bit).Value = blnItemCannotBeRet
                  End If
                  If Not blnItemCannotBeSold.HasValue Then
                     .Parameters.Add("@ItemCannotBeSold", SqlDbType.Bit).Value = DBNull.Value
                  Else
                     .Parameters.Add("@ItemCannotBeSold", SqlDbType.Bit).Value = blnItemCannotBeSold
                  End If
                  If Not blnIsAutogenerated.HasValue Then
                     .Parameters.Add("@IsAutogenerated", SqlDbType.Bit).Value = DBNull.Value
                  Else
                     .Parameters.Add("@IsAutogenerated", SqlDbType.Bit).Value = blnIsAutogenerated
                  End If
                  ' IsGlobalvoucher is a plain Boolean, so unlike the nullable flags around it, it
                  ' can never be written as NULL.
                  .Parameters.Add("@IsGlobalvoucher", SqlDbType.Bit).Value = blnIsGlobalvoucher
                  If Not blnDeleteZeroBalanceEntry.HasValue Then
                     .Parameters.Add("@DeleteZeroBalanceEntry", SqlDbType.Bit).Value = DBNull.Value
                  Else
                     .Parameters.Add("@DeleteZeroBalanceEntry", SqlDbType.Bit).Value = blnDeleteZeroBalanceEntry
                  End If
                  ' @TenderID is the last placeholder to bind. Once it is added, every placeholder
                  ' in cstrSqlUpdate has a parameter, which ExecuteNonQuery needs before it runs.
                  .Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                  ' Runs the UPDATE. The returned row count is discarded, so the method returns
                  ' normally whether one row matched @ID or none did.
                  .ExecuteNonQuery()
               End With
            End Using
            ' The connection is closed explicitly once the command has been disposed; End Using
            ' would also release it.
            oData.Close()
         End Using
      Catch oException As Threading.ThreadAbortException
         ' A ThreadAbortException is rethrown unchanged with its original stack. This Catch comes
         ' before the general one, so an aborting thread is not turned into an
         ' ApplicationException.
         Throw
      Catch oException As Exception
         ' Every other failure inside the Try is wrapped with the method name, the table and the
         ' original message. The original exception is kept as InnerException, so callers can
         ' still reach the SqlException details.
         Throw New ApplicationException( _
            "clsDbItem.Update: Error updating record in table ""Item"": " & _
            oException.Message, _
            oException)
      End Try
   End Sub

   '''<summary>
   ''' Save specified values to database.
   '''</summary>
   Friend Shared Sub Update(ByVal intID As Int32, ByVal ParamArray aspParams() As SqlParameter)
      ' Holds one "[column] = placeholder" fragment per supplied parameter; these become the SET
      ' list. Unlike the first overload, the SQL text here depends entirely on which parameters
      ' the caller passes.
      Dim oSetClause As New List(Of String)
      ' The loop and the SQL building run before the Try. A name without '@' therefore raises its
      ' ApplicationException directly, without the "Error updating record" wrapper.
      For Each oParam As SqlParameter In aspParams
         ' A leading '@' is required because one name serves both as the SQL placeholder and, once
         ' stripped, as the column name.
         If Not oParam.ParameterName.StartsWith("@") Then
            Throw New ApplicationException( _
               "Parameter name missing leading '@'. Parameter: " & _
               oParam.ParameterName)
         End If
         ' Example: a parameter named @SalePrice yields "[SalePrice] = @SalePrice". TrimStart
         ' removes every leading '@', not just one. The column name is copied into the SQL text
         ' itself, so it must be an actual Item column; only the values travel as parameters.
         oSetClause.Add("[" & _
                        oParam.ParameterName.TrimStart("@"c) & _
                        "] = " & _
                        oParam.ParameterName)
      Next

      ' With @Price and @Cost supplied, the text becomes "UPDATE [Item] SET [Price] = @Price,
      ' [Cost] = @Cost WHERE [ID] = @ID". With no parameters, nothing follows SET, and the server
      ' rejects the statement at ExecuteNonQuery; that error surfaces as the wrapped
      ' ApplicationException.
      Dim strSqlUpdate As String = _
         "UPDATE [Item] SET " & _
         String.Join(", ", oSetClause.ToArray) & _
         " WHERE [ID] = @ID"

      ' Same pattern as the first overload: connection, command and execution errors all go to the
      ' two handlers below.
      Try
         ' A fresh connection per call, disposed by End Using even when the statement fails.
         Using oData As New SqlConnection( _
            Settings.RmsConnectionString)
            ' The connection is opened before the command is built, so connection failures occur
            ' before any parameters are attached.
            oData.Open()
            Using oCommand As New SqlCommand( _
               strSqlUpdate, oData)
               With oCommand
                  ' The 15-second timeout matches the first overload.
                  .CommandTimeout = 15
                  ' @ID comes from intID rather than from aspParams, so callers pass only column
                  ' parameters. The ID column is used only to match the row and is never set.
                  .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                  ' AddRange attaches the caller's own SqlParameter objects, so their declared
                  ' types, sizes and values are sent as given. A Value of DBNull.Value in one of
                  ' them writes SQL NULL to that column.
                  .Parameters.AddRange(aspParams)
                  ' Executes the built statement. As in the first overload, the affected-row count
                  ' is ignored, so a missing ID goes unreported.
                  .ExecuteNonQuery()
               End With
            End Using
            ' Explicit close after the command is disposed; End Using would release the connection
            ' in any case.
            oData.Close()
         End Using
      Catch oException As Threading.ThreadAbortException
         ' A thread abort is rethrown as is, so only ordinary failures are wrapped.
         Throw
      Catch oException As Exception
         ' Other failures are wrapped with the same message format as the first overload, with the
         ' original kept as InnerException, so callers can handle both overloads' errors in one
         ' way.
         Throw New ApplicationException( _
            "clsDbItem.Update: Error updating record in table ""Item"": " & _
            oException.Message, _
            oException)
      End Try
   End Sub

End Class
