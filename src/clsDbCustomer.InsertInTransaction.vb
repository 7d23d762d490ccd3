' Inserts one customer row into the Customer table through a connection and transaction that the
' caller owns, in two forms that differ by whether the row's ID is supplied. The Function form
' leaves ID out of the column list, runs the insert, then reads SELECT @@Identity on the same
' connection and transaction and returns that value as the new key. The Sub form writes a
' caller-supplied ID and returns nothing. Both bind every value as a typed SqlParameter, send
' DBNull for the nullable date and integer arguments and for a Nothing notes string, and wrap any
' failure except a thread abort in an ApplicationException. Neither form opens, closes, commits or
' rolls back anything, so the caller decides what happens to the row.
Option Explicit On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

#Region " Insert Methods "

    ''' <summary>
    ''' executes an insert statement against the table
    ''' </summary>
    ''' <returns>the autonumber value</returns>
    Friend Overloads Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal strAccountNumber As String, _
     ByVal intAccountTypeID As Integer, ByVal strAddress2 As String, _
     ByVal blnAssessFinanceCharges As Boolean, ByVal strCompany As String, _
     ByVal strCountry As String, ByVal dtCustomDate1 As System.Nullable(Of DateTime), _
     ByVal dtCustomDate2 As System.Nullable(Of DateTime), _
     ByVal dtCustomDate3 As System.Nullable(Of DateTime), _
     ByVal dtCustomDate4 As System.Nullable(Of DateTime), _
     ByVal dtCustomDate5 As System.Nullable(Of DateTime), _
     ByVal dblCustomNumber1 As Double, ByVal dblCustomNumber2 As Double, _
     ByVal dblCustomNumber3 As Double, ByVal dblCustomNumber4 As Double, _
     ByVal dblCustomNumber5 As Double, ByVal strCustomText1 As String, _
     ByVal strCustomText2 As String, ByVal strCustomText3 As String, _
     ByVal strCustomText4 As String, ByVal strCustomText5 As String, _
     ByVal blnGlobalCustomer As Boolean, ByVal intHQID As Integer, _
     ByVal dtLastStartingDate As System.Nullable(Of DateTime), _
     ByVal dtLastClosingDate As System.Nullable(Of DateTime), _
     ByVal dtLastUpdated As DateTime, ByVal blnLimitPurchase As Boolean, _
     ByVal decLastClosingBalance As Decimal, ByVal intPrimaryShipToID As Integer, _
     ByVal strState As String, ByVal intStoreID As Integer, _
     ByVal blnLayawayCustomer As Boolean, ByVal blnEmployee As Boolean, _
     ByVal strFirstName As String, ByVal strLastName As String, _
     ByVal strAddress As String, ByVal strCity As String, _
     ByVal strZip As String, ByVal decAccountBalance As Decimal, _
     ByVal decCreditLimit As Decimal, ByVal decTotalSales As Decimal, _
     ByVal dtAccountOpened As DateTime, ByVal dtLastVisit As DateTime, _
     ByVal intTotalVisits As Integer, ByVal decTotalSavings As Decimal, _
     ByVal sngCurrentDiscount As Single, ByVal shtPriceLevel As Int16, _
     ByVal blnTaxExempt As Boolean, ByVal strNotes As String, _
     ByVal strTitle As String, ByVal strEmailAddress As String, _
     ByVal strTaxNumber As String, ByVal strPictureName As String, _
     ByVal intDefaultShippingServiceID As Integer, ByVal strPhoneNumber As String, _
     ByVal strFaxNumber As String, ByVal intCashierID As Integer, _
     ByVal intSalesRepID As Integer, ByVal decVouchers As Decimal, _
     ByVal intValneVikRecordID As System.Nullable(Of Integer)) As Integer

        ' The statement text is fixed and holds only parameter placeholders, so no argument value
        ' is ever spliced into the SQL; the arguments reach the server solely through the
        ' Parameters collection filled below.
        Dim strSQL As String
        ' The column list and the VALUES list each name 60 entries, matched by position:
        ' AccountNumber is first in both and ValneVikRecordID is sixtieth in both. ID is absent
        ' from both lists, which is why this overload reads the generated key back afterward
        ' instead of taking one as an argument. Adding or removing a column means editing both
        ' lists at the same position and adding or removing the matching parameter.
        strSQL = "INSERT INTO [Customer] " & _
         "([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
         "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], " & _
         "[CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], " & _
         "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
         "[CustomText2], [CustomText3], [CustomText4], [CustomText5], " & _
         "[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
         "[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
         "[State], [StoreID], [LayawayCustomer], [Employee], [FirstName], " & _
         "[LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
         "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
         "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], " & _
         "[Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], " & _
         "[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
         "[SalesRepID], [Vouchers], [ValneVikRecordID]) VALUES (@AccountNumber, " & _
         "@AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, " & _
         "@CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, " & _
         "@CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, " & _
         "@CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, " & _
         "@CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, " & _
         "@LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, " & _
         "@State, @StoreID, @LayawayCustomer, @Employee, @FirstName, @LastName, " & _
         "@Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, " & _
         "@AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, " & _
         "@PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, " & _
         "@PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, " & _
         "@CashierID, @SalesRepID, @Vouchers, @ValneVikRecordID)"

        ' Both commands share one Try, so a failure in either the insert or the identity read ends
        ' up in the same two Catch blocks below.
        Try
            ' The command is created with both the connection and the transaction. SqlClient
            ' refuses to run a command on a connection with a pending local transaction unless
            ' that transaction is set on the command, so stTransaction must belong to
            ' scConnection, and the connection must already be open.
            Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSQL, scConnection, stTransaction)

                ' Fifteen seconds for the insert alone. The identity query below sets its own
                ' fifteen seconds, so one call can wait up to about thirty seconds in total before
                ' the timeout surfaces as a wrapped ApplicationException.
                cmdToExecute.CommandTimeout = 15
                ' Parameters bind by name, so the order of these Add calls does not have to follow
                ' the column order in the SQL. Every placeholder in the text still needs exactly
                ' one Add, and each name must match its placeholder character for character.
                ' NVarChar is given without a size, so SqlClient sizes it from the value.
                cmdToExecute.Parameters.Add("@AccountNumber", _
                 SqlDbType.NVarChar).Value = strAccountNumber
                cmdToExecute.Parameters.Add("@AccountTypeID", _
                 SqlDbType.Int).Value = intAccountTypeID
                cmdToExecute.Parameters.Add("@Address2", _
                 SqlDbType.NVarChar).Value = strAddress2
                cmdToExecute.Parameters.Add("@AssessFinanceCharges", _
                 SqlDbType.Bit).Value = blnAssessFinanceCharges
                cmdToExecute.Parameters.Add("@Company", _
                 SqlDbType.NVarChar).Value = strCompany
                cmdToExecute.Parameters.Add("@Country", _
                 SqlDbType.NVarChar).Value = strCountry

                ' Each nullable date takes one of two branches: with no value the parameter
                ' carries DBNull.Value and the column receives NULL; with a value the boxed
                ' DateTime is sent. For example, if dtCustomDate1 is Nothing and dtCustomDate2
                ' holds a value, CustomDate1 is stored as NULL and CustomDate2 as that value. The
                ' same pattern repeats for the other four custom dates.
                If Not dtCustomDate1.HasValue Then
                    cmdToExecute.Parameters.Add("@CustomDate1", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@CustomDate1", _
                     SqlDbType.DateTime).Value = dtCustomDate1
                End If
                If Not dtCustomDate2.HasValue Then
                    cmdToExecute.Parameters.Add("@CustomDate2", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@CustomDate2", _
                     SqlDbType.DateTime).Value = dtCustomDate2
                End If
                If Not dtCustomDate3.HasValue Then
                    cmdToExecute.Parameters.Add("@CustomDate3", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@CustomDate3", _
                     SqlDbType.DateTime).Value = dtCustomDate3
                End If
                If Not dtCustomDate4.HasValue Then
                    cmdToExecute.Parameters.Add("@CustomDate4", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@CustomDate4", _
                     SqlDbType.DateTime).Value = dtCustomDate4
                End If
                If Not dtCustomDate5.HasValue Then
                    cmdToExecute.Parameters.Add("@CustomDate5", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@CustomDate5", _
                     SqlDbType.DateTime).Value = dtCustomDate5
                End If

                ' The five custom numbers are Double and map to SqlDbType.Float. They are not
                ' nullable here, so every call writes a number to each of these columns, zero when
                ' the caller has nothing else.
                cmdToExecute.Parameters.Add("@CustomNumber1", _
                 SqlDbType.Float).Value = dblCustomNumber1
                cmdToExecute.Parameters.Add("@CustomNumber2", _
                 SqlDbType.Float).Value = dblCustomNumber2
                cmdToExecute.Parameters.Add("@CustomNumber3", _
                 SqlDbType.Float).Value = dblCustomNumber3
                cmdToExecute.Parameters.Add("@CustomNumber4", _
                 SqlDbType.Float).Value = dblCustomNumber4
                cmdToExecute.Parameters.Add("@CustomNumber5", _
                 SqlDbType.Float).Value = dblCustomNumber5
                ' Like the other strings, the custom texts are assigned as passed, with no
                ' Nothing-to-DBNull branch like the one used for Notes below.
                cmdToExecute.Parameters.Add("@CustomText1", _
                 SqlDbType.NVarChar).Value = strCustomText1
                cmdToExecute.Parameters.Add("@CustomText2", _
                 SqlDbType.NVarChar).Value = strCustomText2
                cmdToExecute.Parameters.Add("@CustomText3", _
                 SqlDbType.NVarChar).Value = strCustomText3
                cmdToExecute.Parameters.Add("@CustomText4", _
                 SqlDbType.NVarChar).Value = strCustomText4
                cmdToExecute.Parameters.Add("@CustomText5", _
                 SqlDbType.NVarChar).Value = strCustomText5
                ' Booleans go out as Bit, so True is stored as 1 and False as 0.
                cmdToExecute.Parameters.Add("@GlobalCustomer", _
                 SqlDbType.Bit).Value = blnGlobalCustomer
                cmdToExecute.Parameters.Add("@HQID", _
                 SqlDbType.Int).Value = intHQID

                ' LastStartingDate and LastClosingDate use the same HasValue test as the custom
                ' dates, so either can be stored as NULL independently of the other.
                If Not dtLastStartingDate.HasValue Then
                    cmdToExecute.Parameters.Add("@LastStartingDate", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@LastStartingDate", _
                     SqlDbType.DateTime).Value = dtLastStartingDate
                End If
                If Not dtLastClosingDate.HasValue Then
                    cmdToExecute.Parameters.Add("@LastClosingDate", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@LastClosingDate", _
                     SqlDbType.DateTime).Value = dtLastClosingDate
                End If

                ' LastUpdated, AccountOpened and LastVisit are plain DateTime arguments, so these
                ' three columns always receive a value from this method and can never be set to
                ' NULL through it.
                cmdToExecute.Parameters.Add("@LastUpdated", _
                 SqlDbType.DateTime).Value = dtLastUpdated
                cmdToExecute.Parameters.Add("@LimitPurchase", _
                 SqlDbType.Bit).Value = blnLimitPurchase
                ' Decimal amounts map to SqlDbType.Money here and for AccountBalance, CreditLimit,
                ' TotalSales, TotalSavings and Vouchers; a value outside the range of money makes
                ' the command fail and is reported through the wrapping Catch.
                cmdToExecute.Parameters.Add("@LastClosingBalance", _
                 SqlDbType.Money).Value = decLastClosingBalance
                cmdToExecute.Parameters.Add("@PrimaryShipToID", _
                 SqlDbType.Int).Value = intPrimaryShipToID
                cmdToExecute.Parameters.Add("@State", _
                 SqlDbType.NVarChar).Value = strState
                cmdToExecute.Parameters.Add("@StoreID", _
                 SqlDbType.Int).Value = intStoreID
                cmdToExecute.Parameters.Add("@LayawayCustomer", _
                 SqlDbType.Bit).Value = blnLayawayCustomer
                cmdToExecute.Parameters.Add("@Employee", _
                 SqlDbType.Bit).Value = blnEmployee
                cmdToExecute.Parameters.Add("@FirstName", _
                 SqlDbType.NVarChar).Value = strFirstName
                cmdToExecute.Parameters.Add("@LastName", _
                 SqlDbType.NVarChar).Value = strLastName
                cmdToExecute.Parameters.Add("@Address", _
                 SqlDbType.NVarChar).Value = strAddress
                cmdToExecute.Parameters.Add("@City", _
                 SqlDbType.NVarChar).Value = strCity
                cmdToExecute.Parameters.Add("@Zip", _
                 SqlDbType.NVarChar).Value = strZip
                cmdToExecute.Parameters.Add("@AccountBalance", _
                 SqlDbType.Money).Value = decAccountBalance
                cmdToExecute.Parameters.Add("@CreditLimit", _
                 SqlDbType.Money).Value = decCreditLimit
                cmdToExecute.Parameters.Add("@TotalSales", _
                 SqlDbType.Money).Value = decTotalSales
                cmdToExecute.Parameters.Add("@AccountOpened", _
                 SqlDbType.DateTime).Value = dtAccountOpened
                cmdToExecute.Parameters.Add("@LastVisit", _
                 SqlDbType.DateTime).Value = dtLastVisit
                cmdToExecute.Parameters.Add("@TotalVisits", _
                 SqlDbType.Int).Value = intTotalVisits
                cmdToExecute.Parameters.Add("@TotalSavings", _
                 SqlDbType.Money).Value = decTotalSavings
                ' CurrentDiscount is a Single mapped to Real, the single-precision SQL type, so
                ' the value keeps its float precision instead of being widened to Float.
                cmdToExecute.Parameters.Add("@CurrentDiscount", _
                 SqlDbType.Real).Value = sngCurrentDiscount
                ' PriceLevel travels as a 16-bit integer, so it is limited to the Int16 range of
                ' -32768 to 32767 before it reaches the database.
                cmdToExecute.Parameters.Add("@PriceLevel", _
                 SqlDbType.SmallInt).Value = shtPriceLevel
                cmdToExecute.Parameters.Add("@TaxExempt", _
                 SqlDbType.Bit).Value = blnTaxExempt

                ' Notes is the only string argument whose Nothing is turned into DBNull.Value, so
                ' it is the one text column this method can set to NULL from a Nothing argument.
                ' Every other string is assigned exactly as passed.
                If strNotes Is Nothing Then
                    cmdToExecute.Parameters.Add("@Notes", _
                     SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@Notes", _
                     SqlDbType.NVarChar).Value = strNotes
                End If

                cmdToExecute.Parameters.Add("@Title", _
                 SqlDbType.NVarChar).Value = strTitle
                cmdToExecute.Parameters.Add("@EmailAddress", _
                 SqlDbType.NVarChar).Value = strEmailAddress
                cmdToExecute.Parameters.Add("@TaxNumber", _
                 SqlDbType.NVarChar).Value = strTaxNumber
                cmdToExecute.Parameters.Add("@PictureName", _
                 SqlDbType.NVarChar).Value = strPictureName
                cmdToExecute.Parameters.Add("@DefaultShippingServiceID", _
                 SqlDbType.Int).Value = intDefaultShippingServiceID
                cmdToExecute.Parameters.Add("@PhoneNumber", _
                 SqlDbType.NVarChar).Value = strPhoneNumber
                cmdToExecute.Parameters.Add("@FaxNumber", _
                 SqlDbType.NVarChar).Value = strFaxNumber
                cmdToExecute.Parameters.Add("@CashierID", _
                 SqlDbType.Int).Value = intCashierID
                cmdToExecute.Parameters.Add("@SalesRepID", _
                 SqlDbType.Int).Value = intSalesRepID
                cmdToExecute.Parameters.Add("@Vouchers", _
                 SqlDbType.Money).Value = decVouchers
                ' ValneVikRecordID is the only nullable integer argument: with no value the column
                ' gets NULL, otherwise the boxed Integer is sent as Int.
                If Not intValneVikRecordID.HasValue Then
                    cmdToExecute.Parameters.Add("@ValneVikRecordID", _
                     SqlDbType.Int).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@ValneVikRecordID", _
                     SqlDbType.Int).Value = intValneVikRecordID
                End If

                ' The row is written inside the caller's transaction and stays uncommitted until
                ' the caller commits. The affected-row count that ExecuteNonQuery returns is
                ' ignored.
                cmdToExecute.ExecuteNonQuery()

            End Using
            ' The key is read by a second command that must run on the same connection and
            ' transaction, right after the insert, because @@Identity reports the last identity
            ' value generated on that connection. Running anything else that inserts on this
            ' connection in between would change what this query sees.
            Using cmdToExecute As SqlCommand = _
             New SqlCommand("SELECT @@Identity", _
             scConnection, stTransaction)

                ' Separate timeout for the identity read, matching the insert's fifteen seconds.
                cmdToExecute.CommandTimeout = 15

                ' @@Identity comes back as a numeric value, which CInt narrows to Integer. For
                ' example, if the insert generated key 42, ExecuteScalar returns 42 as a Decimal
                ' and the function returns 42. If the scalar is DBNull, or the value does not fit
                ' in Integer, CInt throws and the generic Catch wraps the error. Assigning to the
                ' function name sets the return value without leaving the Try.
                Insert = CInt(cmdToExecute.ExecuteScalar)

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is not wrapped in an ApplicationException
            ' like the other errors below.
            Throw

        Catch ex As Exception
            ' Every other error, including SqlException, timeouts and the CInt conversion failure,
            ' is rethrown as an ApplicationException. The message carries the method and table
            ' name plus the original text, and the original exception stays available as
            ' InnerException. The transaction is left untouched, so rolling it back is up to the
            ' caller's handler.
            Throw New System.ApplicationException( _
             "clsDbCustomer.Insert: Error inserting record to table " & _
             """Customer"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' executes an insert statement against the table
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal strAccountNumber As String, _
     ByVal intAccountTypeID As Integer, _
     ByVal strAddress2 As String, _
     ByVal blnAssessFinanceCharges As Boolean, _
     ByVal strCompany As String, _
     ByVal strCountry As String, _
     ByVal dtCustomDate1 As System.Nullable(Of DateTime), _
     ByVal dtCustomDate2 As System.Nullable(Of DateTime), _
     ByVal dtCustomDate3 As System.Nullable(Of DateTime), _
     ByVal dtCustomDate4 As System.Nullable(Of DateTime), _
     ByVal dtCustomDate5 As System.Nullable(Of DateTime), _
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
     ByVal dtLastStartingDate As System.Nullable(Of DateTime), _
     ByVal dtLastClosingDate As System.Nullable(Of DateTime), _
     ByVal dtLastUpdated As DateTime, _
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
     ByVal dtAccountOpened As DateTime, _
     ByVal dtLastVisit As DateTime, _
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
     ByVal intValneVikRecordID As System.Nullable(Of Integer))

        ' This overload is chosen when the caller passes an ID argument right after StoreID; its
        ' parameter list is otherwise the same as the Function's, which has no ID and returns the
        ' generated key instead.
        Dim strSQL As String
        ' Here the lists hold 61 entries because [ID] and @ID sit in position 32, after StoreID,
        ' in both the column list and the VALUES list. The key therefore comes from the caller,
        ' and nothing is read back afterward.
        strSQL = "INSERT INTO [Customer] " & _
         "([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
         "[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], " & _
         "[CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], " & _
         "[CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
         "[CustomText2], [CustomText3], [CustomText4], [CustomText5], " & _
         "[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
         "[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], " & _
         "[State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], " & _
         "[LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
         "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], " & _
         "[TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], " & _
         "[Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], " & _
         "[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
         "[SalesRepID], [Vouchers], [ValneVikRecordID]) VALUES (@AccountNumber, " & _
         "@AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, " & _
         "@CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, " & _
         "@CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, " & _
         "@CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, " & _
         "@CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, " & _
         "@LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, " & _
         "@State, @StoreID, @ID, @LayawayCustomer, @Employee, @FirstName, @LastName, " & _
         "@Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, " & _
         "@AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, " & _
         "@PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, " & _
         "@PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, " & _
         "@CashierID, @SalesRepID, @Vouchers, @ValneVikRecordID)"

        ' Only one command runs in this Try, so every failure reported from it comes from building
        ' or executing the insert.
        Try
            ' The connection and transaction rules are the same as for the Function overload: the
            ' connection must be open, and the transaction must be the one pending on it.
            Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSQL, scConnection, stTransaction)

                ' Fifteen-second limit for the only command this overload runs.
                cmdToExecute.CommandTimeout = 15
                ' Named binding applies here as well; the Add calls follow the column order only
                ' for readability, and the one extra parameter compared with the Function is @ID.
                cmdToExecute.Parameters.Add("@AccountNumber", _
                 SqlDbType.NVarChar).Value = strAccountNumber
                cmdToExecute.Parameters.Add("@AccountTypeID", _
                 SqlDbType.Int).Value = intAccountTypeID
                cmdToExecute.Parameters.Add("@Address2", _
                 SqlDbType.NVarChar).Value = strAddress2
                cmdToExecute.Parameters.Add("@AssessFinanceCharges", _
                 SqlDbType.Bit).Value = blnAssessFinanceCharges
                cmdToExecute.Parameters.Add("@Company", _
                 SqlDbType.NVarChar).Value = strCompany
                cmdToExecute.Parameters.Add("@Country", _
                 SqlDbType.NVarChar).Value = strCountry

                ' The five custom dates repeat the HasValue branching: a missing value becomes
                ' DBNull.Value, and a present one is sent as its boxed DateTime.
                If Not dtCustomDate1.HasValue Then
                    cmdToExecute.Parameters.Add("@CustomDate1", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@CustomDate1", _
                     SqlDbType.DateTime).Value = dtCustomDate1
                End If
                If Not dtCustomDate2.HasValue Then
                    cmdToExecute.Parameters.Add("@CustomDate2", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@CustomDate2", _
                     SqlDbType.DateTime).Value = dtCustomDate2
                End If
                If Not dtCustomDate3.HasValue Then
                    cmdToExecute.Parameters.Add("@CustomDate3", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@CustomDate3", _
                     SqlDbType.DateTime).Value = dtCustomDate3
                End If
                If Not dtCustomDate4.HasValue Then
                    cmdToExecute.Parameters.Add("@CustomDate4", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@CustomDate4", _
                     SqlDbType.DateTime).Value = dtCustomDate4
                End If
                If Not dtCustomDate5.HasValue Then
                    cmdToExecute.Parameters.Add("@CustomDate5", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@CustomDate5", _
                     SqlDbType.DateTime).Value = dtCustomDate5
                End If

                ' The custom numbers, texts, GlobalCustomer and HQID are bound exactly as in the
                ' Function overload, with no null handling.
                cmdToExecute.Parameters.Add("@CustomNumber1", _
                 SqlDbType.Float).Value = dblCustomNumber1
                cmdToExecute.Parameters.Add("@CustomNumber2", _
                 SqlDbType.Float).Value = dblCustomNumber2
                cmdToExecute.Parameters.Add("@CustomNumber3", _
                 SqlDbType.Float).Value = dblCustomNumber3
                cmdToExecute.Parameters.Add("@CustomNumber4", _
                 SqlDbType.Float).Value = dblCustomNumber4
                cmdToExecute.Parameters.Add("@CustomNumber5", _
                 SqlDbType.Float).Value = dblCustomNumber5
                cmdToExecute.Parameters.Add("@CustomText1", _
                 SqlDbType.NVarChar).Value = strCustomText1
                cmdToExecute.Parameters.Add("@CustomText2", _
                 SqlDbType.NVarChar).Value = strCustomText2
                cmdToExecute.Parameters.Add("@CustomText3", _
                 SqlDbType.NVarChar).Value = strCustomText3
                cmdToExecute.Parameters.Add("@CustomText4", _
                 SqlDbType.NVarChar).Value = strCustomText4
                cmdToExecute.Parameters.Add("@CustomText5", _
                 SqlDbType.NVarChar).Value = strCustomText5
                cmdToExecute.Parameters.Add("@GlobalCustomer", _
                 SqlDbType.Bit).Value = blnGlobalCustomer
                cmdToExecute.Parameters.Add("@HQID", _
                 SqlDbType.Int).Value = intHQID

                ' Either closing-related date may be absent on its own, giving NULL in that column
                ' only.
                If Not dtLastStartingDate.HasValue Then
                    cmdToExecute.Parameters.Add("@LastStartingDate", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@LastStartingDate", _
                     SqlDbType.DateTime).Value = dtLastStartingDate
                End If
                If Not dtLastClosingDate.HasValue Then
                    cmdToExecute.Parameters.Add("@LastClosingDate", _
                     SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@LastClosingDate", _
                     SqlDbType.DateTime).Value = dtLastClosingDate
                End If

                ' LastUpdated is always written, because its argument is a non-nullable DateTime.
                cmdToExecute.Parameters.Add("@LastUpdated", _
                 SqlDbType.DateTime).Value = dtLastUpdated
                cmdToExecute.Parameters.Add("@LimitPurchase", _
                 SqlDbType.Bit).Value = blnLimitPurchase
                cmdToExecute.Parameters.Add("@LastClosingBalance", _
                 SqlDbType.Money).Value = decLastClosingBalance
                cmdToExecute.Parameters.Add("@PrimaryShipToID", _
                 SqlDbType.Int).Value = intPrimaryShipToID
                cmdToExecute.Parameters.Add("@State", _
                 SqlDbType.NVarChar).Value = strState
                cmdToExecute.Parameters.Add("@StoreID", _
                 SqlDbType.Int).Value = intStoreID
                ' The caller's ID is written to the ID column as an Int. Because this overload
                ' reads back no generated key, whatever value ends up in that column is known to
                ' the caller only through the argument it passed.
                cmdToExecute.Parameters.Add("@ID", _
                 SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.Add("@LayawayCustomer", _
                 SqlDbType.Bit).Value = blnLayawayCustomer
                cmdToExecute.Parameters.Add("@Employee", _
                 SqlDbType.Bit).Value = blnEmployee
                cmdToExecute.Parameters.Add("@FirstName", _
                 SqlDbType.NVarChar).Value = strFirstName
                cmdToExecute.Parameters.Add("@LastName", _
                 SqlDbType.NVarChar).Value = strLastName
                cmdToExecute.Parameters.Add("@Address", _
                 SqlDbType.NVarChar).Value = strAddress
                cmdToExecute.Parameters.Add("@City", _
                 SqlDbType.NVarChar).Value = strCity
                cmdToExecute.Parameters.Add("@Zip", _
                 SqlDbType.NVarChar).Value = strZip
                cmdToExecute.Parameters.Add("@AccountBalance", _
                 SqlDbType.Money).Value = decAccountBalance
                cmdToExecute.Parameters.Add("@CreditLimit", _
                 SqlDbType.Money).Value = decCreditLimit
                cmdToExecute.Parameters.Add("@TotalSales", _
                 SqlDbType.Money).Value = decTotalSales
                cmdToExecute.Parameters.Add("@AccountOpened", _
                 SqlDbType.DateTime).Value = dtAccountOpened
                cmdToExecute.Parameters.Add("@LastVisit", _
                 SqlDbType.DateTime).Value = dtLastVisit
                cmdToExecute.Parameters.Add("@TotalVisits", _
                 SqlDbType.Int).Value = intTotalVisits
                cmdToExecute.Parameters.Add("@TotalSavings", _
                 SqlDbType.Money).Value = decTotalSavings
                cmdToExecute.Parameters.Add("@CurrentDiscount", _
                 SqlDbType.Real).Value = sngCurrentDiscount
                cmdToExecute.Parameters.Add("@PriceLevel", _
                 SqlDbType.SmallInt).Value = shtPriceLevel
                cmdToExecute.Parameters.Add("@TaxExempt", _
                 SqlDbType.Bit).Value = blnTaxExempt

                ' As in the Function overload, a Nothing notes string becomes NULL, while an empty
                ' string is stored as an empty string.
                If strNotes Is Nothing Then
                    cmdToExecute.Parameters.Add("@Notes", _
                     SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@Notes", _
                     SqlDbType.NVarChar).Value = strNotes
                End If

                cmdToExecute.Parameters.Add("@Title", _
                 SqlDbType.NVarChar).Value = strTitle
                cmdToExecute.Parameters.Add("@EmailAddress", _
                 SqlDbType.NVarChar).Value = strEmailAddress
                cmdToExecute.Parameters.Add("@TaxNumber", _
                 SqlDbType.NVarChar).Value = strTaxNumber
                cmdToExecute.Parameters.Add("@PictureName", _
                 SqlDbType.NVarChar).Value = strPictureName
                cmdToExecute.Parameters.Add("@DefaultShippingServiceID", _
                 SqlDbType.Int).Value = intDefaultShippingServiceID
                cmdToExecute.Parameters.Add("@PhoneNumber", _
                 SqlDbType.NVarChar).Value = strPhoneNumber
                cmdToExecute.Parameters.Add("@FaxNumber", _
                 SqlDbType.NVarChar).Value = strFaxNumber
                cmdToExecute.Parameters.Add("@CashierID", _
                 SqlDbType.Int).Value = intCashierID
                cmdToExecute.Parameters.Add("@SalesRepID", _
                 SqlDbType.Int).Value = intSalesRepID
                cmdToExecute.Parameters.Add("@Vouchers", _
                 SqlDbType.Money).Value = decVouchers
                ' A missing ValneVikRecordID becomes NULL, and a present one is sent as its
                ' Integer value.
                If Not intValneVikRecordID.HasValue Then
                    cmdToExecute.Parameters.Add("@ValneVikRecordID", _
                     SqlDbType.Int).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@ValneVikRecordID", _
                     SqlDbType.Int).Value = intValneVikRecordID
                End If

                ' The insert runs in the caller's transaction and is not committed here; the
                ' returned row count is discarded, and nothing is returned to the caller.
                cmdToExecute.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The thread abort passes through unchanged, as in the Function overload.
            Throw

        Catch ex As Exception
            ' Other failures are wrapped in the same ApplicationException message the Function
            ' uses, so a handler cannot tell from the message text which overload failed, but it
            ' can inspect InnerException for the underlying error.
            Throw New System.ApplicationException( _
             "clsDbCustomer.Insert: Error inserting record to table " & _
             """Customer"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

End Class
