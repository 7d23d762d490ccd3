' Writes single rows into the TransactionHoldEntry table through four Insert overloads that share
' one column list and one parameter mapping. Two overloads open their own SqlConnection from the
' configured connection string and close it before returning. The other two run on a connection
' the caller supplies, and they leave it open for the caller. The overloads without an ID let the
' database assign the key, then read it back with SELECT @@Identity on the same connection and
' return it as Int32. The overloads taking intID write that value into [ID] and return nothing.
' Every exception other than a thread abort is rethrown as an ApplicationException that keeps the
' original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region " Insert "

    ''' <summary>
    ''' Inserts a row into the TransactionHoldEntry table. Returns new record identifier.
    ''' </summary>
    ''' <returns>Int32</returns>
    ''' <remarks></remarks>
    Friend Shared Function Insert(ByVal strEntryKey As String, ByVal intStoreID As Int32, _
     ByVal intTransactionHoldID As Int32, ByVal intRecallID As Int32, ByVal strDescription As String, _
     ByVal dblQuantityPurchased As Double, ByVal dblQuantityOnOrder As Double, _
     ByVal dblQuantityRTD As Double, ByVal dblQuantityReserved As Double, ByVal decPrice As Decimal, _
     ByVal decFullPrice As Decimal, ByVal shtPriceSource As Int16, ByVal strComment As String, _
     ByVal intDetailID As Int32, ByVal blnTaxable As Boolean, ByVal intItemID As Int32, _
     ByVal intSalesRepID As Int32, ByVal strSerialNumber1 As String, ByVal strSerialNumber2 As String, _
     ByVal strSerialNumber3 As String, ByVal strVoucherNumber As String, ByVal dtVoucherExpirationDate As DateTime?, _
     ByVal intDiscountReasonCodeID As Int32, ByVal intReturnReasonCodeID As Int32, ByVal intTaxChangeReasonCodeID As Int32, _
     ByVal intItemTaxID As Int32, ByVal dblComponentQuantityReserved As Double, ByVal dtTransactionTime As DateTime?, _
     ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Int32) _
     As Int32
        ' Building the SQL and opening the connection both happen inside this Try, so any SQL,
        ' connection, timeout or conversion error reaches callers as one ApplicationException
        ' type. The column list and the VALUES list must keep the same order and count, because
        ' SQL Server pairs them by position, not by name.
        Try
            ' Add the record.
            Dim sql As String = _
             "INSERT INTO [TransactionHoldEntry] " & _
             "([EntryKey], [StoreID], " & _
             "[TransactionHoldID], [RecallID], [Description], [QuantityPurchased], " & _
             "[QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], " & _
             "[FullPrice], [PriceSource], [Comment], " & _
             "[DetailID], [Taxable], [ItemID], [SalesRepID], " & _
             "[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], " & _
             "[VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
             "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], " & _
             "[VoucherID]) " & _
             "VALUES (@EntryKey, @StoreID, " & _
             "@TransactionHoldID, @RecallID, @Description, @QuantityPurchased, " & _
             "@QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, " & _
             "@FullPrice, @PriceSource, @Comment, " & _
             "@DetailID, @Taxable, @ItemID, @SalesRepID, " & _
             "@SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, " & _
             "@VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, " & _
             "@ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, " & _
             "@VoucherID)"

            ' Create instances of the connection and command objects.
            Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection.
                cnDb.Open()

                ' The insert and the identity query share this one open connection because
                ' @@Identity is scoped to the session. It reports this insert's key only when read
                ' on the same connection directly after it, so moving the SELECT onto another
                ' connection would lose the value.
                Using cmdInsert As New SqlCommand(sql, cnDb)

                    ' Set the command timeout (seconds).
                    cmdInsert.CommandTimeout = 15

                    ' Create the parameters.
                    cmdInsert.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                    ' SqlClient binds each parameter to the @name in the SQL text by name, so the
                    ' order of these Add calls does not matter. Every placeholder still needs a
                    ' matching Add, or the server reports a missing parameter when the command
                    ' executes.
                    cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmdInsert.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = _
                     intTransactionHoldID
                    cmdInsert.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                    ' NVarChar parameters are added without a size, so SqlClient sizes each one
                    ' from the string passed. Strings are assigned as given, and a Nothing string
                    ' is not converted to DBNull.Value the way the two dates are. SqlClient then
                    ' treats that parameter as not supplied, so callers must pass a String for
                    ' every text column.
                    cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    ' SQL float is an 8-byte value, the same width as Double, so the quantities
                    ' are stored without narrowing.
                    cmdInsert.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = _
                     dblQuantityPurchased
                    cmdInsert.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = _
                     dblQuantityOnOrder
                    cmdInsert.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    cmdInsert.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = _
                     dblQuantityReserved
                    ' Money holds four decimal places within about plus or minus 922 trillion. A
                    ' Decimal beyond that range fails when the command executes and is wrapped by
                    ' the Catch below.
                    cmdInsert.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    cmdInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                    ' Int16 maps directly to SmallInt, so the whole range from -32768 to 32767 is
                    ' accepted.
                    cmdInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = _
                     shtPriceSource
                    cmdInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    cmdInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    ' Bit stores True as 1 and False as 0.
                    cmdInsert.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                    cmdInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    cmdInsert.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = _
                     strSerialNumber1
                    cmdInsert.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = _
                     strSerialNumber2
                    cmdInsert.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = _
                     strSerialNumber3
                    cmdInsert.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = _
                     strVoucherNumber
                    ' A Nullable DateTime tested with Is Nothing is Nothing when it has no value.
                    ' That case must become DBNull.Value for the column to be written as SQL NULL,
                    ' because SqlClient does not send a parameter whose Value is a null reference.
                    If dtVoucherExpirationDate Is Nothing Then
                        cmdInsert.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' With a value present, the DateTime is sent as SQL DateTime, which only
                        ' covers the years 1753 to 9999. An earlier value such as
                        ' DateTime.MinValue (year 1) therefore fails at execution and is wrapped
                        ' like any other error.
                        cmdInsert.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                    End If
                    cmdInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = _
                     intDiscountReasonCodeID
                    cmdInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = _
                     intReturnReasonCodeID
                    cmdInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = _
                     intTaxChangeReasonCodeID
                    cmdInsert.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    cmdInsert.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = _
                     dblComponentQuantityReserved
                    ' TransactionTime follows the same rule as VoucherExpirationDate: no value
                    ' gives SQL NULL, otherwise the date must fall within SQL DateTime's range.
                    If dtTransactionTime Is Nothing Then
                        cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If
                    ' IsAddMoney is written as a Bit, the same way as Taxable.
                    cmdInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                    cmdInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                    ' Execute the query.
                    cmdInsert.ExecuteNonQuery()

                End Using

                ' Retrieve and return the identity value.
                ' Create a comand object for the query.
                Using cmdIdentity As New SqlCommand("SELECT @@Identity", cnDb)

                    ' Set the command timeout (seconds).
                    cmdIdentity.CommandTimeout = 15

                    ' ExecuteScalar returns the session's last identity as a numeric value, and
                    ' CInt converts it to Int32; assigning it to Insert sets the return value. If
                    ' the session produced no identity, the result is DBNull and CInt throws. A
                    ' key above Int32.MaxValue (2147483647) raises OverflowException. Both cases
                    ' reach the Catch below.
                    Insert = CInt(cmdIdentity.ExecuteScalar())

                End Using

                ' Close releases the connection before Using disposes it. If an exception skips
                ' this line, disposal at End Using still closes the connection.
                cnDb.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A bare Throw rethrows the abort with its original stack. This Catch sits before the
            ' general one so that an aborting thread is not wrapped as an ApplicationException.
            Throw

        Catch ex As Exception
            ' Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: Error inserting record to " &
             "table ""TransactionHoldEntry"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Inserts a row into the TransactionHoldEntry table. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Insert(ByVal intID As Int32, ByVal strEntryKey As String, ByVal intStoreID As Int32, _
     ByVal intTransactionHoldID As Int32, ByVal intRecallID As Int32, ByVal strDescription As String, _
     ByVal dblQuantityPurchased As Double, ByVal dblQuantityOnOrder As Double, _
     ByVal dblQuantityRTD As Double, ByVal dblQuantityReserved As Double, ByVal decPrice As Decimal, _
     ByVal decFullPrice As Decimal, ByVal shtPriceSource As Int16, ByVal strComment As String, _
     ByVal intDetailID As Int32, ByVal blnTaxable As Boolean, ByVal intItemID As Int32, _
     ByVal intSalesRepID As Int32, ByVal strSerialNumber1 As String, ByVal strSerialNumber2 As String, _
     ByVal strSerialNumber3 As String, ByVal strVoucherNumber As String, ByVal dtVoucherExpirationDate As DateTime?, _
     ByVal intDiscountReasonCodeID As Int32, ByVal intReturnReasonCodeID As Int32, ByVal intTaxChangeReasonCodeID As Int32, _
     ByVal intItemTaxID As Int32, ByVal dblComponentQuantityReserved As Double, ByVal dtTransactionTime As DateTime?, _
     ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Int32)
        ' This overload matches the identity-returning Insert above, except that the caller's
        ' intID is written to [ID] as the first column and parameter. The steps are open, one
        ' INSERT, close, with no identity query and no return value.
        Try
            ' Add the record.
            Dim sql As String = _
             "INSERT INTO [TransactionHoldEntry] " & _
             "([ID], [EntryKey], [StoreID], " & _
             "[TransactionHoldID], [RecallID], [Description], [QuantityPurchased], " & _
             "[QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], " & _
             "[FullPrice], [PriceSource], [Comment], " & _
             "[DetailID], [Taxable], [ItemID], [SalesRepID], " & _
             "[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], " & _
             "[VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
             "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], " & _
             "[VoucherID]) " & _
             "VALUES (@ID, @EntryKey, @StoreID, " & _
             "@TransactionHoldID, @RecallID, @Description, @QuantityPurchased, " & _
             "@QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, " & _
             "@FullPrice, @PriceSource, @Comment, " & _
             "@DetailID, @Taxable, @ItemID, @SalesRepID, " & _
             "@SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, " & _
             "@VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, " & _
             "@ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, " & _
             "@VoucherID)"

            ' Create instances of the connection and command objects.
            Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection.
                cnDb.Open()

                ' Only one command runs here because the key is already known, so the connection
                ' is closed right after ExecuteNonQuery.
                Using cmdInsert As New SqlCommand(sql, cnDb)

                    ' Set the command timeout in seconds.
                    cmdInsert.CommandTimeout = 15

                    ' Create the parameters.
                    cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The remaining parameters mirror the first overload's mapping; they follow
                    ' @ID, matching the column list above, which puts [ID] ahead of [EntryKey].
                    cmdInsert.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                    cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmdInsert.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = _
                     intTransactionHoldID
                    cmdInsert.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                    ' As in the first overload, a Nothing Description is sent as an unsupplied
                    ' parameter rather than as NULL.
                    cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmdInsert.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = _
                     dblQuantityPurchased
                    cmdInsert.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = _
                     dblQuantityOnOrder
                    cmdInsert.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    cmdInsert.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = _
                     dblQuantityReserved
                    ' Price and FullPrice keep Money's four-decimal range here as well.
                    cmdInsert.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    cmdInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                    cmdInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = _
                     shtPriceSource
                    cmdInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    cmdInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    cmdInsert.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                    cmdInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    cmdInsert.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = _
                     strSerialNumber1
                    cmdInsert.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = _
                     strSerialNumber2
                    cmdInsert.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = _
                     strSerialNumber3
                    cmdInsert.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = _
                     strVoucherNumber
                    ' When the nullable date has no value it becomes DBNull.Value, so the column
                    ' is stored as SQL NULL.
                    If dtVoucherExpirationDate Is Nothing Then
                        cmdInsert.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdInsert.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                    End If
                    cmdInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = _
                     intDiscountReasonCodeID
                    cmdInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = _
                     intReturnReasonCodeID
                    cmdInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = _
                     intTaxChangeReasonCodeID
                    cmdInsert.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    cmdInsert.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = _
                     dblComponentQuantityReserved
                    ' The same null rule applies to TransactionTime, and a present value must lie
                    ' within SQL DateTime's years 1753 to 9999.
                    If dtTransactionTime Is Nothing Then
                        cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If
                    cmdInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                    cmdInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                    ' Execute the query.
                    cmdInsert.ExecuteNonQuery()

                End Using

                ' Closing here is followed by disposal at End Using, which also closes the
                ' connection on the exception path.
                cnDb.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped; every other exception falls to the general
            ' Catch below.
            Throw

        Catch ex As Exception
            ' Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: Error inserting record to " &
             "table ""TransactionHoldEntry"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Inserts a row into the TransactionHoldEntry table. Returns new record identifier.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Function Insert(scConnection As SqlConnection, ByVal strEntryKey As String, ByVal intStoreID As Int32, _
     ByVal intTransactionHoldID As Int32, ByVal intRecallID As Int32, ByVal strDescription As String, _
     ByVal dblQuantityPurchased As Double, ByVal dblQuantityOnOrder As Double, _
     ByVal dblQuantityRTD As Double, ByVal dblQuantityReserved As Double, ByVal decPrice As Decimal, _
     ByVal decFullPrice As Decimal, ByVal shtPriceSource As Int16, ByVal strComment As String, _
     ByVal intDetailID As Int32, ByVal blnTaxable As Boolean, ByVal intItemID As Int32, _
     ByVal intSalesRepID As Int32, ByVal strSerialNumber1 As String, ByVal strSerialNumber2 As String, _
     ByVal strSerialNumber3 As String, ByVal strVoucherNumber As String, ByVal dtVoucherExpirationDate As DateTime?, _
     ByVal intDiscountReasonCodeID As Int32, ByVal intReturnReasonCodeID As Int32, ByVal intTaxChangeReasonCodeID As Int32, _
     ByVal intItemTaxID As Int32, ByVal dblComponentQuantityReserved As Double, ByVal dtTransactionTime As DateTime?, _
     ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Int32) _
     As Int32
        ' This overload runs on scConnection, which the caller must already have opened; it never
        ' opens, closes or disposes it. A closed or Nothing connection makes ExecuteNonQuery throw
        ' InvalidOperationException, which gets wrapped. The command is given no SqlTransaction,
        ' so if the caller has begun one on this connection, SqlClient rejects the command with
        ' InvalidOperationException as well.
        Try
            ' Add the record.
            Dim sql As String = _
             "INSERT INTO [TransactionHoldEntry] " & _
             "([EntryKey], [StoreID], " & _
             "[TransactionHoldID], [RecallID], [Description], [QuantityPurchased], " & _
             "[QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], " & _
             "[FullPrice], [PriceSource], [Comment], " & _
             "[DetailID], [Taxable], [ItemID], [SalesRepID], " & _
             "[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], " & _
             "[VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
             "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], " & _
             "[VoucherID]) " & _
             "VALUES (@EntryKey, @StoreID, " & _
             "@TransactionHoldID, @RecallID, @Description, @QuantityPurchased, " & _
             "@QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, " & _
             "@FullPrice, @PriceSource, @Comment, " & _
             "@DetailID, @Taxable, @ItemID, @SalesRepID, " & _
             "@SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, " & _
             "@VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, " & _
             "@ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, " & _
             "@VoucherID)"

            ' Create an instance of the command object.
            Using cmdInsert As New SqlCommand(sql, scConnection)

                ' Set the command timeout (seconds).
                cmdInsert.CommandTimeout = 15

                ' Create the parameters.
                cmdInsert.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                ' The parameter mapping is identical to the first overload, including the by-name
                ' binding, the unsized NVarChar strings and the nullable date handling below.
                cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdInsert.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = _
                 intTransactionHoldID
                cmdInsert.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                ' A Nothing Description is not converted to NULL here either, so the insert fails
                ' with a missing parameter.
                cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdInsert.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = _
                 dblQuantityPurchased
                cmdInsert.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = _
                 dblQuantityOnOrder
                cmdInsert.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmdInsert.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = _
                 dblQuantityReserved
                ' Money accepts four decimal places; a Decimal outside Money's range fails at
                ' execution.
                cmdInsert.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmdInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmdInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = _
                 shtPriceSource
                cmdInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmdInsert.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                cmdInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmdInsert.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = _
                 strSerialNumber1
                cmdInsert.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = _
                 strSerialNumber2
                cmdInsert.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = _
                 strSerialNumber3
                cmdInsert.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = _
                 strVoucherNumber
                ' A nullable date with no value becomes DBNull.Value and is stored as SQL NULL;
                ' otherwise it is sent as SQL DateTime.
                If dtVoucherExpirationDate Is Nothing Then
                    cmdInsert.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                End If
                cmdInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = _
                 intDiscountReasonCodeID
                cmdInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = _
                 intReturnReasonCodeID
                cmdInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = _
                 intTaxChangeReasonCodeID
                cmdInsert.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                cmdInsert.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = _
                 dblComponentQuantityReserved
                ' TransactionTime is written the same way: NULL when absent, otherwise a date from
                ' 1753 onward.
                If dtTransactionTime Is Nothing Then
                    cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                cmdInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmdInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                ' Execute the query.
                cmdInsert.ExecuteNonQuery()

            End Using

            ' Retrieve and return the identity value.
            ' Create a comand object for the query.
            Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection)

                ' Set the command timeout (seconds).
                cmdIdentity.CommandTimeout = 15

                ' @@Identity reflects the last identity produced on this session, so this read
                ' depends on running directly after the INSERT on the same scConnection with
                ' nothing in between. CInt then turns it into Int32, which is returned while the
                ' connection stays open for the caller.
                Insert = CInt(cmdIdentity.ExecuteScalar())

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A bare Throw keeps the abort's stack, and the abort is never turned into an
            ' ApplicationException.
            Throw

        Catch ex As Exception
            ' Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: Error inserting record to " &
             "table ""TransactionHoldEntry"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Inserts a row into the TransactionHoldEntry table. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Insert(scConnection As SqlConnection, ByVal intID As Int32, ByVal strEntryKey As String,
      ByVal intStoreID As Int32, _
     ByVal intTransactionHoldID As Int32, ByVal intRecallID As Int32, ByVal strDescription As String, _
     ByVal dblQuantityPurchased As Double, ByVal dblQuantityOnOrder As Double, _
     ByVal dblQuantityRTD As Double, ByVal dblQuantityReserved As Double, ByVal decPrice As Decimal, _
     ByVal decFullPrice As Decimal, ByVal shtPriceSource As Int16, ByVal strComment As String, _
     ByVal intDetailID As Int32, ByVal blnTaxable As Boolean, ByVal intItemID As Int32, _
     ByVal intSalesRepID As Int32, ByVal strSerialNumber1 As String, ByVal strSerialNumber2 As String, _
     ByVal strSerialNumber3 As String, ByVal strVoucherNumber As String, ByVal dtVoucherExpirationDate As DateTime?, _
     ByVal intDiscountReasonCodeID As Int32, ByVal intReturnReasonCodeID As Int32, ByVal intTaxChangeReasonCodeID As Int32, _
     ByVal intItemTaxID As Int32, ByVal dblComponentQuantityReserved As Double, ByVal dtTransactionTime As DateTime?, _
     ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Int32)
        ' This is the caller-connection form of the explicit-ID insert: one INSERT on the open
        ' scConnection with intID in [ID], and no identity read. The connection is left open, and
        ' the same preconditions on scConnection and transactions apply as in the overload above.
        Try
            ' Add the record.
            Dim sql As String = _
             "INSERT INTO [TransactionHoldEntry] " & _
             "([ID], [EntryKey], [StoreID], " & _
             "[TransactionHoldID], [RecallID], [Description], [QuantityPurchased], " & _
             "[QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], " & _
             "[FullPrice], [PriceSource], [Comment], " & _
             "[DetailID], [Taxable], [ItemID], [SalesRepID], " & _
             "[SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], " & _
             "[VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
             "[ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], " & _
             "[VoucherID]) " & _
             "VALUES (@ID, @EntryKey, @StoreID, " & _
             "@TransactionHoldID, @RecallID, @Description, @QuantityPurchased, " & _
             "@QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, " & _
             "@FullPrice, @PriceSource, @Comment, " & _
             "@DetailID, @Taxable, @ItemID, @SalesRepID, " & _
             "@SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, " & _
             "@VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, " & _
             "@ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, " & _
             "@VoucherID)"

            ' Create an instance of the command object.
            Using cmdInsert As New SqlCommand(sql, scConnection)

                ' Set the command timeout in seconds.
                cmdInsert.CommandTimeout = 15

                ' Create the parameters.
                cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The parameters after @ID repeat the shared mapping and must stay in step with
                ' the column list, which starts with [ID] here.
                cmdInsert.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdInsert.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = _
                 intTransactionHoldID
                cmdInsert.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                ' The string parameters pass Nothing through as an unsupplied parameter, not as
                ' SQL NULL.
                cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdInsert.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = _
                 dblQuantityPurchased
                cmdInsert.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = _
                 dblQuantityOnOrder
                cmdInsert.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmdInsert.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = _
                 dblQuantityReserved
                ' Both prices are sent as Money, limited to four decimal places and about plus or
                ' minus 922 trillion.
                cmdInsert.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmdInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmdInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = _
                 shtPriceSource
                cmdInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmdInsert.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                cmdInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmdInsert.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = _
                 strSerialNumber1
                cmdInsert.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = _
                 strSerialNumber2
                cmdInsert.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = _
                 strSerialNumber3
                cmdInsert.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = _
                 strVoucherNumber
                ' An empty nullable date becomes DBNull.Value so the column stores SQL NULL.
                If dtVoucherExpirationDate Is Nothing Then
                    cmdInsert.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                End If
                cmdInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = _
                 intDiscountReasonCodeID
                cmdInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = _
                 intReturnReasonCodeID
                cmdInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = _
                 intTaxChangeReasonCodeID
                cmdInsert.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                cmdInsert.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = _
                 dblComponentQuantityReserved
                ' TransactionTime uses the same NULL-or-date rule; a present value must fit SQL
                ' DateTime's range.
                If dtTransactionTime Is Nothing Then
                    cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                ' IsAddMoney and VoucherID are the last two parameters, matching the final two
                ' columns of the INSERT.
                cmdInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmdInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                ' Execute the query.
                cmdInsert.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown as they are; all other errors are wrapped with the table
            ' name and keep the original exception as InnerException.
            Throw

        Catch ex As Exception
            ' Raise an error to the parent procedure.
            Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: Error inserting record to " &
             "table ""TransactionHoldEntry"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

End Class
