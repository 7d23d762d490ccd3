' Writes one row of the Customer table back to SQL Server through three Shared Update overloads of
' the partial clsDbCustomer class. Two overloads take every column as a separate argument and bind
' each one to a fixed UPDATE statement. One of them opens its own connection from
' Settings.RmsConnectionString, and the other runs on a connection the caller passes in. The third
' overload builds its SET list at run time from the SqlParameter objects it receives, so a caller
' can change just some columns. All three find the row through WHERE [ID] = @ID, and each wraps
' any failure except a thread abort in an ApplicationException that keeps the original as its
' inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

	''' <summary>
	''' Update a record in database table "Customer" identified by "ID".
	''' </summary>
	Friend Shared Sub Update( _
		ByVal strAccountNumber As String, _
		ByVal intAccountTypeID As Integer, _
		ByVal strAddress2 As String, _
		ByVal blnAssessFinanceCharges As Boolean, _
		ByVal strCompany As String, _
		ByVal strCountry As String, _
		ByVal dtCustomDate1 As Date?, _
		ByVal dtCustomDate2 As Date?, _
		ByVal dtCustomDate3 As Date?, _
		ByVal dtCustomDate4 As Date?, _
		ByVal dtCustomDate5 As Date?, _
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
		ByVal dtLastStartingDate As Date?, _
		ByVal dtLastClosingDate As Date?, _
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
		ByVal intValneVikRecordID As Integer? _
	)
		' Full-row update on a connection it opens and disposes itself, so each call is one
		' statement on its own connection. ExecuteNonQuery's row count is discarded. An intID that
		' matches no row therefore finishes without error and changes nothing.
		Dim strSQL As String

		' Building the SQL, connecting and executing all sit inside the Try, so callers see any of
		' these failures as the same wrapped ApplicationException.
		Try

			' Values reach this fixed text only through parameters. Every @name written here needs
			' a matching Parameters.Add below, or SQL Server rejects the batch for an undeclared
			' variable. ID appears only in the WHERE clause, so the key itself is never changed.
			' Adding a column means editing this text, the argument list and the Parameters.Add
			' calls together.
			strSQL = ( _
			 "UPDATE [Customer] SET" & _
			 " [AccountNumber] = @AccountNumber," & _
			 " [AccountTypeID] = @AccountTypeID," & _
			 " [Address2] = @Address2," & _
			 " [AssessFinanceCharges] = @AssessFinanceCharges," & _
			 " [Company] = @Company," & _
			 " [Country] = @Country," & _
			 " [CustomDate1] = @CustomDate1," & _
			 " [CustomDate2] = @CustomDate2," & _
			 " [CustomDate3] = @CustomDate3," & _
			 " [CustomDate4] = @CustomDate4," & _
			 " [CustomDate5] = @CustomDate5," & _
			 " [CustomNumber1] = @CustomNumber1," & _
			 " [CustomNumber2] = @CustomNumber2," & _
			 " [CustomNumber3] = @CustomNumber3," & _
			 " [CustomNumber4] = @CustomNumber4," & _
			 " [CustomNumber5] = @CustomNumber5," & _
			 " [CustomText1] = @CustomText1," & _
			 " [CustomText2] = @CustomText2," & _
			 " [CustomText3] = @CustomText3," & _
			 " [CustomText4] = @CustomText4," & _
			 " [CustomText5] = @CustomText5," & _
			 " [GlobalCustomer] = @GlobalCustomer," & _
			 " [HQID] = @HQID," & _
			 " [LastStartingDate] = @LastStartingDate," & _
			 " [LastClosingDate] = @LastClosingDate," & _
			 " [LastUpdated] = @LastUpdated," & _
			 " [LimitPurchase] = @LimitPurchase," & _
			 " [LastClosingBalance] = @LastClosingBalance," & _
			 " [PrimaryShipToID] = @PrimaryShipToID," & _
			 " [State] = @State," & _
			 " [StoreID] = @StoreID," & _
			 " [LayawayCustomer] = @LayawayCustomer," & _
			 " [Employee] = @Employee," & _
			 " [FirstName] = @FirstName," & _
			 " [LastName] = @LastName," & _
			 " [Address] = @Address," & _
			 " [City] = @City," & _
			 " [Zip] = @Zip," & _
			 " [AccountBalance] = @AccountBalance," & _
			 " [CreditLimit] = @CreditLimit," & _
			 " [TotalSales] = @TotalSales," & _
			 " [AccountOpened] = @AccountOpened," & _
			 " [LastVisit] = @LastVisit," & _
			 " [TotalVisits] = @TotalVisits," & _
			 " [TotalSavings] = @TotalSavings," & _
			 " [CurrentDiscount] = @CurrentDiscount," & _
			 " [PriceLevel] = @PriceLevel," & _
			 " [TaxExempt] = @TaxExempt," & _
			 " [Notes] = @Notes," & _
			 " [Title] = @Title," & _
			 " [EmailAddress] = @EmailAddress," & _
			 " [TaxNumber] = @TaxNumber," & _
			 " [PictureName] = @PictureName," & _
			 " [DefaultShippingServiceID] = @DefaultShippingServiceID," & _
			 " [PhoneNumber] = @PhoneNumber," & _
			 " [FaxNumber] = @FaxNumber," & _
			 " [CashierID] = @CashierID," & _
			 " [SalesRepID] = @SalesRepID," & _
			 " [Vouchers] = @Vouchers," & _
			 " [ValneVikRecordID] = @ValneVikRecordID" & _
			 " WHERE [ID] = @ID"
			)

			'Create a new database connection:
			Using adoConnection As New SqlConnection(Settings.RmsConnectionString)
				' The connection is opened before the command is created. The nested Using blocks
				' dispose the command first and then the connection, whether the update succeeds
				' or throws.
				adoConnection.Open()
				'Create a command to do the update:
				Using adoCommand As New SqlCommand(strSQL, adoConnection)
					With adoCommand
						' Fifteen seconds is half of SqlCommand's default. An update that runs
						' longer raises a SqlException, which the Catch below rewraps.
						.CommandTimeout = 15
						' @ID is added first even though it appears last in the SQL. SqlClient
						' binds parameters by name, so the order of the Add calls does not need to
						' follow the statement.
						.Parameters.Add("@ID", SqlDbType.Int).Value = intID
						' No size is given for the NVarChar parameters, so SqlClient takes each
						' size from the length of the value actually passed.
						.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
						.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
						.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
						.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
						.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
						.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
						' SQL NULL is sent only when Value is DBNull.Value. A Date? with no value
						' therefore gets DBNull explicitly, and one with a value is boxed as its
						' Date. The same pattern repeats for each nullable date below.
						If dtCustomDate1 Is Nothing Then
							.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
						Else
							.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
						End If
						If dtCustomDate2 Is Nothing Then
							.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
						Else
							.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
						End If
						If dtCustomDate3 Is Nothing Then
							.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
						Else
							.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
						End If
						If dtCustomDate4 Is Nothing Then
							.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
						Else
							.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
						End If
						If dtCustomDate5 Is Nothing Then
							.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
						Else
							.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
						End If
						' The CustomNumber arguments are plain Doubles sent as SQL float, so this
						' overload cannot set these columns to NULL. A 0 is stored as 0.
						.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
						.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
						.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
						.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
						.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
						' The CustomText strings go into Value exactly as passed. Unlike Notes, a
						' Nothing here is not mapped to DBNull.
						.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
						.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
						.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
						.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
						.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
						.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
						.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
						' LastStartingDate and LastClosingDate follow the same rule as the custom
						' dates: no value writes NULL, and any other value writes that date.
						If dtLastStartingDate Is Nothing Then
							.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
						Else
							.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
						End If
						If dtLastClosingDate Is Nothing Then
							.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
						Else
							.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
						End If
						' LastUpdated is stored exactly as the caller gives it, because the method
						' does not stamp the current time itself. An unset Date (Date.MinValue)
						' lies below the smallest value SQL datetime accepts, so the update would
						' fail.
						.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
						.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
						' Money keeps four decimal places. A Decimal such as 12.34567 therefore
						' cannot be stored with all its digits. The same applies to the other
						' Money columns.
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
						.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
						.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
						.Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
						.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
						.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
						.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
						.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
						' Real and SmallInt match Single and Int16 in size. PriceLevel is limited
						' to -32768 through 32767 before the call is even made.
						.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
						.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
						.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
						' Notes is the only string column here that turns Nothing into SQL NULL.
						' Every other string argument is passed through unchanged.
						If strNotes Is Nothing Then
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
						' Nothing stores NULL in ValneVikRecordID, so the row ends up with no linked
						' accounting record ID.
						If intValneVikRecordID Is Nothing Then
							.Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = DBNull.Value
						Else
							.Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = intValneVikRecordID
						End If

						' The returned row count is ignored, so the caller cannot tell whether any
						' row matched @ID.
						.ExecuteNonQuery()
					End With
				End Using	'adoCommand
				' Close returns the connection to the pool here. The End Using would also dispose
				' it, so reaching this line is not required for cleanup when an exception skips
				' it.
				adoConnection.Close()
			End Using	'adoConnection

		Catch ex As System.Threading.ThreadAbortException
			' The abort is rethrown as it is, not wrapped, so handlers further up still see a
			' ThreadAbortException.
			Throw
		Catch ex As Exception
			' The message puts the method and table in front of the original message, and the
			' original exception is kept as InnerException. A caller that wants to react to a
			' SqlException has to look inside InnerException, because this Catch always throws an
			' ApplicationException.
			Throw New System.ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Update a record in database table "Customer".
	''' </summary>
	''' <param name="intID">
	''' <para>Primary Key to identify the record to be updated.</para>
	''' </param>
	''' <param name="aspParams">Array of SqlParameters to update.</param>
	Friend Shared Sub Update(intID As Integer, ParamArray aspParams As SqlParameter())
		' Partial update: only the columns named by the passed parameters change, and all other
		' columns keep their stored values. lstSET collects one "[Column] = @Column" fragment per
		' parameter, in the order the parameters were given.
		Dim lstSET As New List(Of String)
		Dim strSQL As String

		Try

			'Build the list of SQL assignments from the parameters:
			For Each spParam As SqlParameter In aspParams
				' Each column name comes from the parameter name with the leading @ removed, so
				' the @ is required. The ApplicationException thrown here is itself caught by the
				' general Catch below. The caller therefore receives an ApplicationException that
				' wraps this one.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, a parameter named "@City" produces the fragment "[City] = @City".
				' The parameter name is used both as the column and as the placeholder, so it must
				' match a real Customer column name.
				lstSET.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			'Create the SQL Statement:
			strSQL = ("UPDATE [Customer] SET " & String.Join(", ", lstSET.ToArray()) & " WHERE [ID] = @ID")

			'Create a new database connection:
			Using adoConnection As New SqlConnection(Settings.RmsConnectionString)
				' The connection handling is the same as in the full-row overload: a fresh
				' connection is opened here, and the Using blocks dispose it when the update ends.
				adoConnection.Open()
				'Create a command to do the update:
				Using adoCommand As New SqlCommand(strSQL, adoConnection)
					With adoCommand
						.CommandTimeout = 15
						' The key is always bound here from intID, separately from the caller's
						' parameters. The caller's parameters only drive the SET list.
						.Parameters.Add("@ID", SqlDbType.Int).Value = intID
						' The caller's SqlParameter objects are added themselves, not rebuilt.
						' Their types, sizes and values go to the server as the caller set them,
						' and to write NULL the caller must set Value to DBNull.Value.
						.Parameters.AddRange(aspParams)
						' As in the other overloads, the affected-row count is discarded, so an
						' unmatched intID goes unnoticed.
						.ExecuteNonQuery()
					End With
				End Using	'adoCommand
				' The explicit Close mirrors the full-row overload. The Using would release the
				' connection in any case.
				adoConnection.Close()
			End Using	'adoConnection

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort passes through unwrapped, as in the other overloads.
			Throw
		Catch ex As Exception
			' Every other failure is wrapped here, including the missing-@ check above and a
			' Nothing passed as the whole parameter array. That array error comes from the For
			' Each loop.
			Throw New System.ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Update a record in database table "Customer" identified by "ID".
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal strAccountNumber As String, _
	 ByVal intAccountTypeID As Integer, _
	 ByVal strAddress2 As String, _
	 ByVal blnAssessFinanceCharges As Boolean, _
	 ByVal strCompany As String, _
	 ByVal strCountry As String, _
	 ByVal dtCustomDate1 As Date?, _
	 ByVal dtCustomDate2 As Date?, _
	 ByVal dtCustomDate3 As Date?, _
	 ByVal dtCustomDate4 As Date?, _
	 ByVal dtCustomDate5 As Date?, _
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
	 ByVal dtLastStartingDate As Date?, _
	 ByVal dtLastClosingDate As Date?, _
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
	 ByVal intValneVikRecordID As Integer? _
	)
		' Same statement and bindings as the first overload, but it runs on scConnection, which
		' the caller owns. The method neither opens nor closes that connection, so it must already
		' be open, and several calls can share it. Only the command is created and disposed here.
		Dim strSQL As String

		Try

			' This text is a copy of the statement in the first overload. Any column change must
			' be made in both places, or the two overloads will write different columns.
			strSQL = ( _
			 "UPDATE [Customer] SET" & _
			 " [AccountNumber] = @AccountNumber," & _
			 " [AccountTypeID] = @AccountTypeID," & _
			 " [Address2] = @Address2," & _
			 " [AssessFinanceCharges] = @AssessFinanceCharges," & _
			 " [Company] = @Company," & _
			 " [Country] = @Country," & _
			 " [CustomDate1] = @CustomDate1," & _
			 " [CustomDate2] = @CustomDate2," & _
			 " [CustomDate3] = @CustomDate3," & _
			 " [CustomDate4] = @CustomDate4," & _
			 " [CustomDate5] = @CustomDate5," & _
			 " [CustomNumber1] = @CustomNumber1," & _
			 " [CustomNumber2] = @CustomNumber2," & _
			 " [CustomNumber3] = @CustomNumber3," & _
			 " [CustomNumber4] = @CustomNumber4," & _
			 " [CustomNumber5] = @CustomNumber5," & _
			 " [CustomText1] = @CustomText1," & _
			 " [CustomText2] = @CustomText2," & _
			 " [CustomText3] = @CustomText3," & _
			 " [CustomText4] = @CustomText4," & _
			 " [CustomText5] = @CustomText5," & _
			 " [GlobalCustomer] = @GlobalCustomer," & _
			 " [HQID] = @HQID," & _
			 " [LastStartingDate] = @LastStartingDate," & _
			 " [LastClosingDate] = @LastClosingDate," & _
			 " [LastUpdated] = @LastUpdated," & _
			 " [LimitPurchase] = @LimitPurchase," & _
			 " [LastClosingBalance] = @LastClosingBalance," & _
			 " [PrimaryShipToID] = @PrimaryShipToID," & _
			 " [State] = @State," & _
			 " [StoreID] = @StoreID," & _
			 " [LayawayCustomer] = @LayawayCustomer," & _
			 " [Employee] = @Employee," & _
			 " [FirstName] = @FirstName," & _
			 " [LastName] = @LastName," & _
			 " [Address] = @Address," & _
			 " [City] = @City," & _
			 " [Zip] = @Zip," & _
			 " [AccountBalance] = @AccountBalance," & _
			 " [CreditLimit] = @CreditLimit," & _
			 " [TotalSales] = @TotalSales," & _
			 " [AccountOpened] = @AccountOpened," & _
			 " [LastVisit] = @LastVisit," & _
			 " [TotalVisits] = @TotalVisits," & _
			 " [TotalSavings] = @TotalSavings," & _
			 " [CurrentDiscount] = @CurrentDiscount," & _
			 " [PriceLevel] = @PriceLevel," & _
			 " [TaxExempt] = @TaxExempt," & _
			 " [Notes] = @Notes," & _
			 " [Title] = @Title," & _
			 " [EmailAddress] = @EmailAddress," & _
			 " [TaxNumber] = @TaxNumber," & _
			 " [PictureName] = @PictureName," & _
			 " [DefaultShippingServiceID] = @DefaultShippingServiceID," & _
			 " [PhoneNumber] = @PhoneNumber," & _
			 " [FaxNumber] = @FaxNumber," & _
			 " [CashierID] = @CashierID," & _
			 " [SalesRepID] = @SalesRepID," & _
			 " [Vouchers] = @Vouchers," & _
			 " [ValneVikRecordID] = @ValneVikRecordID" & _
			 " WHERE [ID] = @ID"
			)

			'Create a command to do the update:
			Using adoCommand As New SqlCommand(strSQL, scConnection)
				' The command is bound to the caller's connection. If scConnection is Nothing or
				' not open, ExecuteNonQuery raises an InvalidOperationException, which is then
				' wrapped below.
				With adoCommand
					' The timeout is the same 15 seconds as the self-connecting overload, and it
					' applies only to this command, not to the shared connection.
					.CommandTimeout = 15
					' @ID is bound by name from intID, as in the first overload.
					.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
					.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
					.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
					.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
					.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
					.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
					' A Date? with no value becomes DBNull.Value so that the column is set to
					' NULL. This matches the handling in the first overload.
					If dtCustomDate1 Is Nothing Then
						.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
					End If
					If dtCustomDate2 Is Nothing Then
						.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
					End If
					If dtCustomDate3 Is Nothing Then
						.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
					End If
					If dtCustomDate4 Is Nothing Then
						.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
					End If
					If dtCustomDate5 Is Nothing Then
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
					' The last starting and closing dates may also be cleared to NULL by passing
					' Nothing.
					If dtLastStartingDate Is Nothing Then
						.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
					End If
					If dtLastClosingDate Is Nothing Then
						.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
					End If
					' LastUpdated is non-nullable and is written as supplied by the caller.
					.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
					.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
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
					' Notes alone among the string arguments maps Nothing to SQL NULL.
					If strNotes Is Nothing Then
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
					If intValneVikRecordID Is Nothing Then
						.Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = DBNull.Value
					Else
						.Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = intValneVikRecordID
					End If

					' The affected-row count is dropped. The caller's connection stays open after
					' this returns, and so does any state on it.
					.ExecuteNonQuery()
				End With
			End Using	'adoCommand

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is passed up unwrapped.
			Throw
		Catch ex As Exception
			' Failures are wrapped with the same message prefix as the other overloads, so the
			' text alone does not tell a caller which overload failed.
			Throw New System.ApplicationException("clsDbCustomer.Update: Error updating record in table ""Customer"": " & ex.Message, ex)
		End Try
	End Sub

End Class
