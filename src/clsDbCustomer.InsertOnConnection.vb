' Writes one row into the Customer table through a SqlConnection the caller supplies, with two
' Insert overloads that share one pattern. Each builds a parameterized INSERT whose column list
' and @placeholders line up one to one, binds every argument as a typed parameter, and runs it
' with ExecuteNonQuery. The Function lets the server assign the row's identity and then reads it
' back with SELECT @@Identity on the same connection. The Sub also writes the [ID] column from
' intID and returns nothing. In both, missing nullable dates, a missing ValneVikRecordID and a
' Nothing strNotes are stored as NULL, and any failure other than a thread abort is rethrown as an
' ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbCustomer

#Region "Insert"

	' Insert

	Friend Shared Overloads Function Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal strAccountNumber As String, _
	 ByVal intAccountTypeID As Integer, _
	 ByVal strAddress2 As String, _
	 ByVal blnAssessFinanceCharges As Boolean, _
	 ByVal strCompany As String, _
	 ByVal strCountry As String, _
	 ByVal dtCustomDate1 As Nullable(Of Date), _
	 ByVal dtCustomDate2 As Nullable(Of Date), _
	 ByVal dtCustomDate3 As Nullable(Of Date), _
	 ByVal dtCustomDate4 As Nullable(Of Date), _
	 ByVal dtCustomDate5 As Nullable(Of Date), _
	 ByVal dblCustomNumber1 As Double, _
	 ByVal dblCustomNumber2 As Double, _
	 ByVal dblCustomNumber3 As Double, _
	 ByVal dblCustomNumber4 As Double, _
	 ByVal dblCustomNumber5 As Double, _
	 ByVal strCustomText1 As String, _
	 ByVal strCustomText2 As String, _
	 ByVal strCustomText3 As String, _
	 ByVal strCustomText4 As String, _
	 ByVal strCustomText5 As String, _
	 ByVal blnGlobalCustomer As Boolean, _
	 ByVal intHQID As Integer, _
	 ByVal dtLastStartingDate As Nullable(Of Date), _
	 ByVal dtLastClosingDate As Nullable(Of Date), _
	 ByVal dtLastUpdated As Date, _
	 ByVal blnLimitPurchase As Boolean, _
	 ByVal decLastClosingBalance As Decimal, _
	 ByVal intPrimaryShipToID As Integer, _
	 ByVal strState As String, _
	 ByVal intStoreID As Integer, _
	 ByVal blnLayawayCustomer As Boolean, _
	 ByVal blnEmployee As Boolean, _
	 ByVal strFirstName As String, _
	 ByVal strLastName As String, _
	 ByVal strAddress As String, _
	 ByVal strCity As String, _
	 ByVal strZip As String, _
	 ByVal decAccountBalance As Decimal, _
	 ByVal decCreditLimit As Decimal, _
	 ByVal decTotalSales As Decimal, _
	 ByVal dtAccountOpened As Date, _
	 ByVal dtLastVisit As Date, _
	 ByVal intTotalVisits As Integer, _
	 ByVal decTotalSavings As Decimal, _
	 ByVal sngCurrentDiscount As Single, _
	 ByVal shtPriceLevel As Int16, _
	 ByVal blnTaxExempt As Boolean, _
	 ByVal strNotes As String, _
	 ByVal strTitle As String, _
	 ByVal strEmailAddress As String, _
	 ByVal strTaxNumber As String, _
	 ByVal strPictureName As String, _
	 ByVal intDefaultShippingServiceID As Integer, _
	 ByVal strPhoneNumber As String, _
	 ByVal strFaxNumber As String, _
	 ByVal intCashierID As Integer, _
	 ByVal intSalesRepID As Integer, _
	 ByVal decVouchers As Decimal, _
	 ByVal intValneVikRecordID As Nullable(Of Integer) _
	 ) As Integer

		' Inserts the specified record to this table, using only
		' those fields with matching arguments.

		Const strSql As String = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID]) VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @ValneVikRecordID)"

		' The method works in two round trips on scConnection: the INSERT, then a separate
		' identity query. Both must use the same connection, because @@Identity is scoped to the
		' session that did the insert; running the second query on another connection would return
		' that session's value, not this row's.
		Try

            ' The Using disposes only the command. The connection is never opened or closed here,
            ' so the caller must pass an open connection and still owns it afterwards. No
            ' Transaction is set on the command, so SqlClient refuses to run it while the
            ' connection has a pending local SqlTransaction.
            Using sqlInsertCommand As New SqlClient.SqlCommand(strSql, scConnection)

                With sqlInsertCommand
                    ' The 15-second limit applies to this INSERT alone; the identity query below
                    ' sets its own 15 seconds.
                    .CommandTimeout = 15
                    ' SqlClient matches parameters to placeholders by name, not by the order of
                    ' these Add calls, so each name must match its @placeholder in strSql exactly.
                    ' NVarChar parameters are given no size, so SqlClient derives it from each
                    ' value's length. A Nothing passed in any string argument here other than
                    ' strNotes is sent as an unsupplied parameter, and the INSERT then fails.
                    .Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                    .Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
                    .Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    .Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
                    .Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                    .Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    ' A Nullable with no value boxes to Nothing, which SqlClient treats as a
                    ' parameter that was never supplied. DBNull stores SQL NULL instead. The other
                    ' nullable dates and ValneVikRecordID follow the same pattern.
                    If dtCustomDate1.HasValue = False Then
                        .Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' The boxed Date is sent as SQL DateTime, which only holds 1753-01-01
                        ' through 9999-12-31. A value such as New Date() (0001-01-01) raises an
                        ' out-of-range error before the row is written, and that error ends up
                        ' wrapped by the Catch below.
                        .Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
                    End If
                    If dtCustomDate2.HasValue = False Then
                        .Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
                    End If
                    If dtCustomDate3.HasValue = False Then
                        .Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
                    End If
                    If dtCustomDate4.HasValue = False Then
                        .Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
                    End If
                    If dtCustomDate5.HasValue = False Then
                        .Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
                    End If
                    ' Float is SQL Server's 8-byte floating type, so each Double is stored without
                    ' narrowing. These arguments cannot be Nothing, so a caller with no value must
                    ' still pass a number, typically 0.
                    .Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                    .Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                    .Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                    .Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                    .Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                    ' Unlike strNotes, the custom text fields are not mapped to DBNull, so they
                    ' must be non-Nothing strings; an empty string is stored as an empty string.
                    .Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                    .Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                    .Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                    .Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                    .Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                    .Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' The two closing-cycle dates use the same HasValue test as the custom dates,
                    ' so either can be left as NULL.
                    If dtLastStartingDate.HasValue = False Then
                        .Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
                    End If
                    If dtLastClosingDate.HasValue = False Then
                        .Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
                    End If
                    ' LastUpdated, AccountOpened and LastVisit are plain Date arguments with no
                    ' NULL path. Every call must therefore supply a date inside the DateTime
                    ' range, or the INSERT fails.
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    .Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
                    ' SQL money holds four decimal places and about plus or minus 922 trillion. A
                    ' Decimal outside that range, for example 1E+15, makes the command fail rather
                    ' than store a clipped value.
                    .Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
                    .Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
                    .Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
                    .Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
                    .Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
                    .Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
                    .Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                    .Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    .Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    ' AccountBalance, CreditLimit, TotalSales, TotalSavings and Vouchers are also
                    ' bound as money and have the same range limit as LastClosingBalance.
                    .Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
                    .Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
                    .Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
                    .Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
                    .Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
                    .Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
                    .Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
                    ' Single maps to SQL real and Int16 to smallint, so these two values always
                    ' fit their column types; PriceLevel can only be -32768 through 32767.
                    .Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
                    .Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                    .Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
                    ' strNotes is the only string argument tested for Nothing. A Nothing becomes
                    ' NULL, while an empty string is stored as an empty string and stays distinct
                    ' from NULL.
                    If strNotes Is Nothing = True Then
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    End If
                    .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    .Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    .Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                    .Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                    .Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
                    .Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    .Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    .Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    .Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    .Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                    ' The same HasValue test used for the dates applies to this integer key: no
                    ' value gives NULL, and a value is sent as Int.
                    If intValneVikRecordID.HasValue = False Then
                        .Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = intValneVikRecordID
                    End If
                    ' The affected-row count is discarded. Success is judged only by the absence
                    ' of an exception.
                    .ExecuteNonQuery()
                End With

            End Using

            ' @@Identity returns the last identity value created on this connection's session in
            ' any table, not only Customer. If a trigger on Customer inserts into another table
            ' that has an identity column, the value read here belongs to that other row.
            Using sqlGetIdentityCmd As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                sqlGetIdentityCmd.CommandTimeout = 15
                ' @@Identity comes back as numeric(38,0), which ExecuteScalar returns as a Decimal
                ' that CInt narrows to Integer; for example, 1234D becomes 1234. If the session
                ' has produced no identity value, the result is DBNull and CInt throws, and that
                ' exception is wrapped by the Catch below like any other failure.
                Return CInt(sqlGetIdentityCmd.ExecuteScalar)
            End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is caught first and rethrown unchanged, so it is never wrapped as an
			' ApplicationException by the general handler below.
			Throw
		Catch ex As Exception
			' Every other failure, whether from a bad argument, the server, a timeout or the
			' identity conversion, reaches the caller as an ApplicationException. The message is
			' prefixed with the method and table name, and the original exception is kept as
			' InnerException.
			Throw New ApplicationException("clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	' Insert ID

	Friend Shared Overloads Sub Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal strAccountNumber As String, _
	 ByVal intAccountTypeID As Integer, _
	 ByVal strAddress2 As String, _
	 ByVal blnAssessFinanceCharges As Boolean, _
	 ByVal strCompany As String, _
	 ByVal strCountry As String, _
	 ByVal dtCustomDate1 As Nullable(Of Date), _
	 ByVal dtCustomDate2 As Nullable(Of Date), _
	 ByVal dtCustomDate3 As Nullable(Of Date), _
	 ByVal dtCustomDate4 As Nullable(Of Date), _
	 ByVal dtCustomDate5 As Nullable(Of Date), _
	 ByVal dblCustomNumber1 As Double, _
	 ByVal dblCustomNumber2 As Double, _
	 ByVal dblCustomNumber3 As Double, _
	 ByVal dblCustomNumber4 As Double, _
	 ByVal dblCustomNumber5 As Double, _
	 ByVal strCustomText1 As String, _
	 ByVal strCustomText2 As String, _
	 ByVal strCustomText3 As String, _
	 ByVal strCustomText4 As String, _
	 ByVal strCustomText5 As String, _
	 ByVal blnGlobalCustomer As Boolean, _
	 ByVal intHQID As Integer, _
	 ByVal dtLastStartingDate As Nullable(Of Date), _
	 ByVal dtLastClosingDate As Nullable(Of Date), _
	 ByVal dtLastUpdated As Date, _
	 ByVal blnLimitPurchase As Boolean, _
	 ByVal decLastClosingBalance As Decimal, _
	 ByVal intPrimaryShipToID As Integer, _
	 ByVal strState As String, _
	 ByVal intStoreID As Integer, _
	 ByVal intID As Integer, _
	 ByVal blnLayawayCustomer As Boolean, _
	 ByVal blnEmployee As Boolean, _
	 ByVal strFirstName As String, _
	 ByVal strLastName As String, _
	 ByVal strAddress As String, _
	 ByVal strCity As String, _
	 ByVal strZip As String, _
	 ByVal decAccountBalance As Decimal, _
	 ByVal decCreditLimit As Decimal, _
	 ByVal decTotalSales As Decimal, _
	 ByVal dtAccountOpened As Date, _
	 ByVal dtLastVisit As Date, _
	 ByVal intTotalVisits As Integer, _
	 ByVal decTotalSavings As Decimal, _
	 ByVal sngCurrentDiscount As Single, _
	 ByVal shtPriceLevel As Int16, _
	 ByVal blnTaxExempt As Boolean, _
	 ByVal strNotes As String, _
	 ByVal strTitle As String, _
	 ByVal strEmailAddress As String, _
	 ByVal strTaxNumber As String, _
	 ByVal strPictureName As String, _
	 ByVal intDefaultShippingServiceID As Integer, _
	 ByVal strPhoneNumber As String, _
	 ByVal strFaxNumber As String, _
	 ByVal intCashierID As Integer, _
	 ByVal intSalesRepID As Integer, _
	 ByVal decVouchers As Decimal, _
	 ByVal intValneVikRecordID As Nullable(Of Integer) _
	 )

		' Inserts the specified record to this table, using only
		' those fields with matching arguments.
		' This is an override of the general function to enable
		' the identity field to be explicity assigned.

		Const strSql As String = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID]) VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @ID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @ValneVikRecordID)"

		' The body repeats the Function's parameter binding with one extra parameter, @ID, and
		' stops after the INSERT. No identity is read back, because the caller already chose the
		' key. It has the same open-connection and no-pending-transaction preconditions.
		Try

            ' The command is disposed at End Using; the caller's connection stays open and remains
            ' the caller's to close.
            Using sqlInsertCommand As New SqlClient.SqlCommand(strSql, scConnection)

                With sqlInsertCommand
                    ' This timeout covers the single INSERT, which is the only command this
                    ' overload runs.
                    .CommandTimeout = 15
                    ' These bindings must stay in step with the Function's bindings and with this
                    ' overload's strSql. A column added to one list needs its placeholder and a
                    ' matching Add call here as well.
                    .Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                    .Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
                    .Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    .Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
                    .Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                    .Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    ' Missing dates become NULL just as in the Function, and present dates must
                    ' still fall within the DateTime range.
                    If dtCustomDate1.HasValue = False Then
                        .Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
                    End If
                    If dtCustomDate2.HasValue = False Then
                        .Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
                    End If
                    If dtCustomDate3.HasValue = False Then
                        .Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
                    End If
                    If dtCustomDate4.HasValue = False Then
                        .Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
                    End If
                    If dtCustomDate5.HasValue = False Then
                        .Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
                    End If
                    .Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                    .Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                    .Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                    .Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                    .Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                    .Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                    .Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                    .Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                    .Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                    .Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                    .Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    If dtLastStartingDate.HasValue = False Then
                        .Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
                    End If
                    If dtLastClosingDate.HasValue = False Then
                        .Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
                    End If
                    ' LastUpdated has no NULL path here either, so a default Date makes this
                    ' INSERT fail.
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    .Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
                    .Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
                    .Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
                    .Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' @ID sits between @StoreID and @LayawayCustomer in strSql, matching [ID]'s
                    ' place in the column list. If ID is an identity column, SQL Server accepts an
                    ' explicit value only while IDENTITY_INSERT is ON for Customer in this
                    ' connection's session, and nothing in this method turns that on.
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
                    .Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
                    .Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
                    .Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
                    .Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                    .Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    .Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    ' These money parameters carry the same range limit as in the Function.
                    .Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
                    .Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
                    .Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
                    .Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
                    .Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
                    .Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
                    .Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
                    .Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
                    .Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                    .Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
                    ' Only strNotes gets the Nothing-to-NULL mapping in this overload as well;
                    ' every other string argument must be non-Nothing.
                    If strNotes Is Nothing = True Then
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    End If
                    .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    .Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    .Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                    .Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                    .Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
                    .Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    .Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    .Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    .Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    .Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                    ' ValneVikRecordID is nullable here in the same way as in the Function.
                    If intValneVikRecordID.HasValue = False Then
                        .Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = intValneVikRecordID
                    End If
                    ' With no identity query afterwards, this call is the whole database effect of
                    ' the Sub. Its row count is ignored, and only an exception signals failure.
                    .ExecuteNonQuery()
                End With

            End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is let through unchanged, as in the Function, so the general handler
			' below never wraps it.
			Throw
		Catch ex As Exception
			' Failures are wrapped with the same message text as the Function. A caller that reads
			' only the message cannot tell which overload failed; the inner exception still
			' carries the original cause.
			Throw New ApplicationException("clsDbCustomer.Insert: Error inserting record to table ""Customer"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

End Class
