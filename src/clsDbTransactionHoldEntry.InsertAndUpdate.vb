' Writes rows of the TransactionHoldEntry table in SQL Server through parameterized commands. The
' two inserts run on an open connection and transaction supplied by the caller. One lets the
' database assign the key and returns it by reading @@Identity inside that same transaction. The
' other writes a key the caller supplies. The two updates each open and close their own connection
' from Settings.RmsConnectionString: one rewrites every column of the row with the given ID, and
' the other builds its SET list from the names of the parameters passed in. Every method rethrows
' a thread abort unchanged and wraps any other failure in an ApplicationException that names the
' method and keeps the original as InnerException.
Imports System.Data.SqlClient
Imports System.Threading
Imports ValtaVio.modDeclarations

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

  ''' <summary>
  ''' Inserts a new record to table "TransactionHoldEntry"
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="stTransaction"></param>
  ''' <param name="strEntryKey"></param>
  ''' <param name="intStoreID"></param>
  ''' <param name="intTransactionHoldID"></param>
  ''' <param name="intRecallID"></param>
  ''' <param name="strDescription"></param>
  ''' <param name="dblQuantityPurchased"></param>
  ''' <param name="dblQuantityOnOrder"></param>
  ''' <param name="dblQuantityRTD"></param>
  ''' <param name="dblQuantityReserved"></param>
  ''' <param name="decPrice"></param>
  ''' <param name="decFullPrice"></param>
  ''' <param name="shtPriceSource"></param>
  ''' <param name="strComment"></param>
  ''' <param name="intDetailID"></param>
  ''' <param name="blnTaxable"></param>
  ''' <param name="intItemID"></param>
  ''' <param name="intSalesRepID"></param>
  ''' <param name="strSerialNumber1"></param>
  ''' <param name="strSerialNumber2"></param>
  ''' <param name="strSerialNumber3"></param>
  ''' <param name="strVoucherNumber"></param>
  ''' <param name="dtVoucherExpirationDate"></param>
  ''' <param name="intDiscountReasonCodeID"></param>
  ''' <param name="intReturnReasonCodeID"></param>
  ''' <param name="intTaxChangeReasonCodeID"></param>
  ''' <param name="intItemTaxID"></param>
  ''' <param name="dblComponentQuantityReserved"></param>
  ''' <param name="dtTransactionTime"></param>
  ''' <param name="blnIsAddMoney"></param>
  ''' <param name="intVoucherID"></param>
  ''' <returns>New record's ID</returns>
  ''' <remarks>ID of the new record will be returned upon success. Exception will be thrown when error encountered.</remarks>
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                ByVal stTransaction As SqlTransaction, _
                                ByVal strEntryKey As String, _
                                ByVal intStoreID As Int32, _
                                ByVal intTransactionHoldID As Int32, _
                                ByVal intRecallID As Int32, _
                                ByVal strDescription As String, _
                                ByVal dblQuantityPurchased As Double, _
                                ByVal dblQuantityOnOrder As Double, _
                                ByVal dblQuantityRTD As Double, _
                                ByVal dblQuantityReserved As Double, _
                                ByVal decPrice As Decimal, _
                                ByVal decFullPrice As Decimal, _
                                ByVal shtPriceSource As Int16, _
                                ByVal strComment As String, _
                                ByVal intDetailID As Int32, _
                                ByVal blnTaxable As Boolean, _
                                ByVal intItemID As Int32, _
                                ByVal intSalesRepID As Int32, _
                                ByVal strSerialNumber1 As String, _
                                ByVal strSerialNumber2 As String, _
                                ByVal strSerialNumber3 As String, _
                                ByVal strVoucherNumber As String, _
                                ByVal dtVoucherExpirationDate As Date?, _
                                ByVal intDiscountReasonCodeID As Int32, _
                                ByVal intReturnReasonCodeID As Int32, _
                                ByVal intTaxChangeReasonCodeID As Int32, _
                                ByVal intItemTaxID As Int32, _
                                ByVal dblComponentQuantityReserved As Double, _
                                ByVal dtTransactionTime As Date?, _
                                ByVal blnIsAddMoney As Boolean, _
                                ByVal intVoucherID As Int32) _
                                As Int32

    ' Compose SQL command
    Const cstrSqlCommand As String = "INSERT INTO [TransactionHoldEntry] " & _
                                     "([EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID]) " & _
                                     "VALUES " & _
                                     "(@EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, @QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, @ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID)"

    ' The Try covers both the insert and the identity read, so a failure in either surfaces as the
    ' same ApplicationException. Nothing here rolls back the caller's transaction, so the caller
    ' decides whether to commit or roll back after an exception.
    Try
      ' Save record to database
      Using cmdToExecute As SqlCommand = New SqlCommand(cstrSqlCommand, scConnection, stTransaction)
        ' The command is bound to the caller's connection and transaction, and the connection must
        ' already be open because nothing here opens it. SqlClient rejects a command on a
        ' connection with a pending local transaction unless that transaction is assigned to the
        ' command. The 15-second limit is half of SqlCommand's default of 30 and applies to each
        ' of the two commands separately.
        cmdToExecute.CommandTimeout = 15
        ' NVarChar parameters are given no explicit size, so SqlClient sizes each one from the
        ' string actually passed.
        cmdToExecute.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
        cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmdToExecute.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
        cmdToExecute.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
        cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        ' Quantities go as Float, SQL Server's 8-byte floating type that matches .NET Double, so a
        ' fractional quantity such as 2.5 is sent as the Double holds it.
        cmdToExecute.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
        cmdToExecute.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
        cmdToExecute.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
        cmdToExecute.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
        ' Price and FullPrice use the Money type, which keeps four decimal places, so finer
        ' fractions of a Decimal are not kept. A value outside Money's range makes the insert fail
        ' and lands in the general catch below.
        cmdToExecute.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        cmdToExecute.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
        ' Int16 maps to SmallInt, so PriceSource is limited to -32768 through 32767 by the
        ' parameter type itself.
        cmdToExecute.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
        cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
        cmdToExecute.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
        ' Boolean goes to a Bit column, with True stored as 1 and False as 0.
        cmdToExecute.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
        cmdToExecute.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdToExecute.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
        cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
        cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
        cmdToExecute.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber
        ' SqlClient writes NULL only for DBNull.Value, so an empty Date? is replaced explicitly
        ' with DBNull before it reaches the parameter.
        If dtVoucherExpirationDate Is Nothing Then
          cmdToExecute.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          ' A Date? that has a value is boxed as its underlying Date and sent as DateTime. SQL
          ' DateTime covers the years 1753 through 9999, so an earlier date such as Date.MinValue
          ' makes the insert fail.
          cmdToExecute.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
        End If
        cmdToExecute.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
        cmdToExecute.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
        cmdToExecute.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
        cmdToExecute.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
        cmdToExecute.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
        ' TransactionTime follows the same rule as VoucherExpirationDate: no value gives NULL, and
        ' a value goes in as DateTime.
        If dtTransactionTime Is Nothing Then
          cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
        End If
        cmdToExecute.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
        cmdToExecute.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
        ' Any SQL error raises an exception here. Reaching the next command therefore means the
        ' row was written inside the caller's transaction, where it stays uncommitted until the
        ' caller commits.
        cmdToExecute.ExecuteNonQuery()
      End Using

      ' Return new record's ID
      Using cmdToExecute As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        ' @@Identity returns the last identity value generated in this session, so it must run on
        ' the same connection and transaction right after the insert. Any other
        ' identity-generating statement run on this session in between would change the value
        ' returned.
        cmdToExecute.CommandTimeout = 15
        ' ExecuteScalar returns the identity as a numeric object, which CInt converts to Int32;
        ' for example, an insert assigned key 1042 returns 1042. If the session has generated no
        ' identity, the result is DBNull, CInt fails, and that error is wrapped like any other.
        Return CInt(cmdToExecute.ExecuteScalar)
      End Using
    Catch ex As ThreadAbortException
      ' This catch comes before the general one, so a thread abort is rethrown as itself rather
      ' than being turned into an ApplicationException.
      Throw
    Catch ex As Exception
      ' The message starts with the class and method name, followed by the database's own message.
      ' The original exception is kept as InnerException, so callers can still inspect the
      ' SqlException and its error number.
      Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Inserts a new record to table "TransactionHoldEntry"
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="stTransaction"></param>
  ''' <param name="intID"></param>
  ''' <param name="strEntryKey"></param>
  ''' <param name="intStoreID"></param>
  ''' <param name="intTransactionHoldID"></param>
  ''' <param name="intRecallID"></param>
  ''' <param name="strDescription"></param>
  ''' <param name="dblQuantityPurchased"></param>
  ''' <param name="dblQuantityOnOrder"></param>
  ''' <param name="dblQuantityRTD"></param>
  ''' <param name="dblQuantityReserved"></param>
  ''' <param name="decPrice"></param>
  ''' <param name="decFullPrice"></param>
  ''' <param name="shtPriceSource"></param>
  ''' <param name="strComment"></param>
  ''' <param name="intDetailID"></param>
  ''' <param name="blnTaxable"></param>
  ''' <param name="intItemID"></param>
  ''' <param name="intSalesRepID"></param>
  ''' <param name="strSerialNumber1"></param>
  ''' <param name="strSerialNumber2"></param>
  ''' <param name="strSerialNumber3"></param>
  ''' <param name="strVoucherNumber"></param>
  ''' <param name="dtVoucherExpirationDate"></param>
  ''' <param name="intDiscountReasonCodeID"></param>
  ''' <param name="intReturnReasonCodeID"></param>
  ''' <param name="intTaxChangeReasonCodeID"></param>
  ''' <param name="intItemTaxID"></param>
  ''' <param name="dblComponentQuantityReserved"></param>
  ''' <param name="dtTransactionTime"></param>
  ''' <param name="blnIsAddMoney"></param>
  ''' <param name="intVoucherID"></param>
  ''' <remarks>Exception will be thrown when error encountered.</remarks>
  Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                           ByVal stTransaction As SqlTransaction, _
                           ByVal intID As Int32, _
                           ByVal strEntryKey As String, _
                           ByVal intStoreID As Int32, _
                           ByVal intTransactionHoldID As Int32, _
                           ByVal intRecallID As Int32, _
                           ByVal strDescription As String, _
                           ByVal dblQuantityPurchased As Double, _
                           ByVal dblQuantityOnOrder As Double, _
                           ByVal dblQuantityRTD As Double, _
                           ByVal dblQuantityReserved As Double, _
                           ByVal decPrice As Decimal, _
                           ByVal decFullPrice As Decimal, _
                           ByVal shtPriceSource As Int16, _
                           ByVal strComment As String, _
                           ByVal intDetailID As Int32, _
                           ByVal blnTaxable As Boolean, _
                           ByVal intItemID As Int32, _
                           ByVal intSalesRepID As Int32, _
                           ByVal strSerialNumber1 As String, _
                           ByVal strSerialNumber2 As String, _
                           ByVal strSerialNumber3 As String, _
                           ByVal strVoucherNumber As String, _
                           ByVal dtVoucherExpirationDate As Date?, _
                           ByVal intDiscountReasonCodeID As Int32, _
                           ByVal intReturnReasonCodeID As Int32, _
                           ByVal intTaxChangeReasonCodeID As Int32, _
                           ByVal intItemTaxID As Int32, _
                           ByVal dblComponentQuantityReserved As Double, _
                           ByVal dtTransactionTime As Date?, _
                           ByVal blnIsAddMoney As Boolean, _
                           ByVal intVoucherID As Int32)

    ' Compose SQL command
    Const cstrSqlCommand As String = "INSERT INTO [TransactionHoldEntry] " & _
                                     "([ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID]) " & _
                                     "VALUES " & _
                                     "(@ID, @EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, @QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, @ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID)"

    ' Unlike the overload above, this one returns nothing and never reads @@Identity, because the
    ' caller supplies the key in intID. The two overloads are told apart by that extra leading
    ' parameter.
    Try
      ' Save record to database
      Using cmdToExecute As SqlCommand = New SqlCommand(cstrSqlCommand, scConnection, stTransaction)
        cmdToExecute.CommandTimeout = 15
        ' The key is written explicitly. If [ID] is an identity column, as the @@Identity read in
        ' the other overload relies on, SQL Server accepts an explicit value only while
        ' IDENTITY_INSERT is ON for this table in the session. The caller would then have to set
        ' that on this connection beforehand.
        cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdToExecute.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
        cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmdToExecute.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
        cmdToExecute.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
        cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        cmdToExecute.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
        cmdToExecute.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
        cmdToExecute.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
        cmdToExecute.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
        cmdToExecute.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        cmdToExecute.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
        cmdToExecute.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
        cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
        cmdToExecute.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
        cmdToExecute.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
        cmdToExecute.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmdToExecute.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
        cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
        cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
        cmdToExecute.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber
        ' Empty dates become NULL here in the same way as in the identity-returning insert.
        If dtVoucherExpirationDate Is Nothing Then
          cmdToExecute.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
        End If
        cmdToExecute.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
        cmdToExecute.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
        cmdToExecute.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
        cmdToExecute.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
        cmdToExecute.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
        If dtTransactionTime Is Nothing Then
          cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
        End If
        cmdToExecute.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
        cmdToExecute.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
        ' No identity read follows, so the row's key is exactly intID and only one round trip is
        ' made.
        cmdToExecute.ExecuteNonQuery()
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      ' The message says Insert for both overloads, so the stack trace, not the text, shows which
      ' overload failed.
      Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Updates an existing record in table "TransactionHoldEntry"
  ''' </summary>
  ''' <param name="intID">Key of the record to update</param>
  ''' <param name="strEntryKey"></param>
  ''' <param name="intStoreID"></param>
  ''' <param name="intTransactionHoldID"></param>
  ''' <param name="intRecallID"></param>
  ''' <param name="strDescription"></param>
  ''' <param name="dblQuantityPurchased"></param>
  ''' <param name="dblQuantityOnOrder"></param>
  ''' <param name="dblQuantityRTD"></param>
  ''' <param name="dblQuantityReserved"></param>
  ''' <param name="decPrice"></param>
  ''' <param name="decFullPrice"></param>
  ''' <param name="shtPriceSource"></param>
  ''' <param name="strComment"></param>
  ''' <param name="intDetailID"></param>
  ''' <param name="blnTaxable"></param>
  ''' <param name="intItemID"></param>
  ''' <param name="intSalesRepID"></param>
  ''' <param name="strSerialNumber1"></param>
  ''' <param name="strSerialNumber2"></param>
  ''' <param name="strSerialNumber3"></param>
  ''' <param name="strVoucherNumber"></param>
  ''' <param name="dtVoucherExpirationDate"></param>
  ''' <param name="intDiscountReasonCodeID"></param>
  ''' <param name="intReturnReasonCodeID"></param>
  ''' <param name="intTaxChangeReasonCodeID"></param>
  ''' <param name="intItemTaxID"></param>
  ''' <param name="dblComponentQuantityReserved"></param>
  ''' <param name="dtTransactionTime"></param>
  ''' <param name="blnIsAddMoney"></param>
  ''' <param name="intVoucherID"></param>
  ''' <remarks>Exception will be thrown when error encountered.</remarks>
  Friend Shared Overloads Sub Update(ByVal intID As Int32, _
                           ByVal strEntryKey As String, _
                           ByVal intStoreID As Int32, _
                           ByVal intTransactionHoldID As Int32, _
                           ByVal intRecallID As Int32, _
                           ByVal strDescription As String, _
                           ByVal dblQuantityPurchased As Double, _
                           ByVal dblQuantityOnOrder As Double, _
                           ByVal dblQuantityRTD As Double, _
                           ByVal dblQuantityReserved As Double, _
                           ByVal decPrice As Decimal, _
                           ByVal decFullPrice As Decimal, _
                           ByVal shtPriceSource As Int16, _
                           ByVal strComment As String, _
                           ByVal intDetailID As Int32, _
                           ByVal blnTaxable As Boolean, _
                           ByVal intItemID As Int32, _
                           ByVal intSalesRepID As Int32, _
                           ByVal strSerialNumber1 As String, _
                           ByVal strSerialNumber2 As String, _
                           ByVal strSerialNumber3 As String, _
                           ByVal strVoucherNumber As String, _
                           ByVal dtVoucherExpirationDate As Date?, _
                           ByVal intDiscountReasonCodeID As Int32, _
                           ByVal intReturnReasonCodeID As Int32, _
                           ByVal intTaxChangeReasonCodeID As Int32, _
                           ByVal intItemTaxID As Int32, _
                           ByVal dblComponentQuantityReserved As Double, _
                           ByVal dtTransactionTime As Date?, _
                           ByVal blnIsAddMoney As Boolean, _
                           ByVal intVoucherID As Int32)

    ' Compose SQL command
    Const cstrSqlCommand As String = "UPDATE [TransactionHoldEntry] SET " & _
                                     "[EntryKey] = @EntryKey, " & _
                                     "[StoreID] = @StoreID, " & _
                                     "[TransactionHoldID] = @TransactionHoldID, " & _
                                     "[RecallID] = @RecallID, " & _
                                     "[Description] = @Description, " & _
                                     "[QuantityPurchased] = @QuantityPurchased, " & _
                                     "[QuantityOnOrder] = @QuantityOnOrder, " & _
                                     "[QuantityRTD] = @QuantityRTD, " & _
                                     "[QuantityReserved] = @QuantityReserved, " & _
                                     "[Price] = @Price, " & _
                                     "[FullPrice] = @FullPrice, " & _
                                     "[PriceSource] = @PriceSource, " & _
                                     "[Comment] = @Comment, " & _
                                     "[DetailID] = @DetailID, " & _
                                     "[Taxable] = @Taxable, " & _
                                     "[ItemID] = @ItemID, " & _
                                     "[SalesRepID] = @SalesRepID, " & _
                                     "[SerialNumber1] = @SerialNumber1, " & _
                                     "[SerialNumber2] = @SerialNumber2, " & _
                                     "[SerialNumber3] = @SerialNumber3, " & _
                                     "[VoucherNumber] = @VoucherNumber, " & _
                                     "[VoucherExpirationDate] = @VoucherExpirationDate, " & _
                                     "[DiscountReasonCodeID] = @DiscountReasonCodeID, " & _
                                     "[ReturnReasonCodeID] = @ReturnReasonCodeID, " & _
                                     "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                                     "[ItemTaxID] = @ItemTaxID, " & _
                                     "[ComponentQuantityReserved] = @ComponentQuantityReserved, " & _
                                     "[TransactionTime] = @TransactionTime, " & _
                                     "[IsAddMoney] = @IsAddMoney, " & _
                                     "[VoucherID] = @VoucherID " & _
                                     "WHERE [ID] = @ID"

    ' Unlike the inserts, this method takes no connection or transaction. It opens its own
    ' connection, so the UPDATE runs outside any transaction the caller holds on another
    ' connection.
    Try
      ' Open connection
      Using scConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
        ' The connection string is read from Settings on every call. A failure to open is caught
        ' and wrapped in the same way as a failed update.
        scConnection.Open()

        ' Save record to database
        Using cmdToExecute As SqlCommand = New SqlCommand(cstrSqlCommand, scConnection)
          cmdToExecute.CommandTimeout = 15
          ' Every column is overwritten with the values passed. A caller changing one field must
          ' still pass the current values of all the others, or those are replaced. The ParamArray
          ' overload below writes only the columns it is given.
          cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          cmdToExecute.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
          cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          cmdToExecute.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
          cmdToExecute.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
          cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
          cmdToExecute.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
          cmdToExecute.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
          cmdToExecute.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
          cmdToExecute.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
          cmdToExecute.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
          cmdToExecute.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
          cmdToExecute.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
          cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
          cmdToExecute.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
          cmdToExecute.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
          cmdToExecute.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          cmdToExecute.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
          cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
          cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
          cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
          cmdToExecute.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber
          If dtVoucherExpirationDate Is Nothing Then
            cmdToExecute.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
          Else
            cmdToExecute.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
          End If
          cmdToExecute.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
          cmdToExecute.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
          cmdToExecute.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
          cmdToExecute.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
          cmdToExecute.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
          If dtTransactionTime Is Nothing Then
            cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
          Else
            cmdToExecute.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
          End If
          cmdToExecute.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
          cmdToExecute.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
          ' The row count returned is not read. An ID that matches no row updates zero rows and
          ' finishes without an exception.
          cmdToExecute.ExecuteNonQuery()
        End Using

        ' Close connection
        scConnection.Close()
      End Using
    Catch ex As ThreadAbortException
      ' The Using blocks dispose the command and connection as the exception leaves them, so the
      ' connection is already released when this catch runs.
      Throw
    Catch ex As Exception
      ' Both Update overloads use this same message prefix, so the text alone does not show which
      ' overload failed.
      Throw New ApplicationException("clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Updates selected fields of an existing record in table "TransactionHoldEntry"
  ''' </summary>
  ''' <param name="intID">Key of the record to update</param>
  ''' <param name="aspParams">Dynamic Sql parameters.</param>
  ''' <remarks>Exception will be thrown when error encountered.</remarks>
  Friend Shared Overloads Sub Update(ByVal intID As Int32, _
                           ByVal ParamArray aspParams() As SqlClient.SqlParameter)

    ' Collects one "column = parameter" fragment for each parameter passed, in the order given, to
    ' build the SET clause.
    Dim alstrColumns As New List(Of String)

    ' Name checking sits inside the Try, so a bad name is thrown, caught by the general handler
    ' and wrapped again. For a parameter named "Price", the final message reads:
    ' clsDbTransactionHoldEntry.Update: Error updating record in table "TransactionHoldEntry":
    ' Parameter name missing leading '@'. Parameter: Price.
    Try
      ' Passing no parameters leaves the list empty, which produces "SET  WHERE [ID] = @ID". The
      ' server rejects that as a syntax error, and the error is wrapped below.
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Each name serves both as the SQL variable in the SET clause and, once stripped, as the
        ' column name, so the leading '@' is required. The check runs before any connection is
        ' opened, so a bad name costs no round trip.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          ' TrimStart strips the '@' to get the column name, so parameter names must match the
          ' table's column names exactly. For example, '@Price' and '@Comment' produce "UPDATE
          ' [TransactionHoldEntry] SET [Price] = @Price, [Comment] = @Comment WHERE [ID] = @ID".
          alstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' Compose SQL command
      Dim strSqlCommand As String = "UPDATE [TransactionHoldEntry] SET " & _
                                    String.Join(", ", alstrColumns.ToArray) & " " & _
                                    "WHERE [ID] = @ID"

      ' Open connection
      Using scConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
        ' As in the full update, this opens its own connection, so the change is not part of any
        ' transaction the caller holds elsewhere.
        scConnection.Open()

        ' Save record to database
        Using cmdToExecute As SqlCommand = New SqlCommand(strSqlCommand, scConnection)
          ' The 15-second limit covers only this UPDATE. Opening the connection is governed by the
          ' connection string's own timeout.
          cmdToExecute.CommandTimeout = 15
          ' @ID is added here for the WHERE clause, so aspParams must not contain a parameter
          ' named '@ID'. Such a parameter would collide with this one and would also put "[ID] =
          ' @ID" into the SET list.
          cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' AddRange attaches the caller's own SqlParameter objects, so their types, sizes and
          ' values come from the caller. ADO.NET lets a parameter belong to only one collection,
          ' so these same instances cannot then be added to another command.
          cmdToExecute.Parameters.AddRange(aspParams)
          ' As in the full update, the row count is not checked, so an ID that matches no row
          ' raises no error.
          cmdToExecute.ExecuteNonQuery()
        End Using

        ' Close connection
        scConnection.Close()
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      ' The same prefix as the full update is used here, so both overloads report themselves as
      ' Update; an inner exception from the name check above gets its own message nested inside
      ' this one.
      Throw New ApplicationException("clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & ex.Message, ex)
    End Try
  End Sub

End Class
