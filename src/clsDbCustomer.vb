' Writes one row into the Customer table through two shared Insert overloads. Each builds a
' parameterized INSERT, binds every argument with an explicit SQL type, and runs it on a new
' connection made from Settings.RmsConnectionString. The Function overload leaves the ID column
' out of the statement and, on the same still-open connection, reads back the value the database
' assigned. The Sub overload instead writes an ID supplied by the caller and reads nothing back.
' The two share no state and each call opens and disposes its own connection, and both wrap every
' failure except a thread abort in an ApplicationException that keeps the original as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

#Region " Methods "

    ''' <summary>
    ''' Inserts a new record into the table "Customer"
    ''' </summary>
    ''' <returns>The ID of the newly inserted record</returns>
    Friend Overloads Shared Function Insert(ByVal strAccountNumber As String, ByVal intAccountTypeID As Integer, ByVal strAddress2 As String, ByVal blnAssessFinanceCharges As Boolean, ByVal strCompany As String, ByVal strCountry As String, ByVal dtCustomDate1 As Nullable(Of Date), ByVal dtCustomDate2 As Nullable(Of Date), ByVal dtCustomDate3 As Nullable(Of Date), ByVal dtCustomDate4 As Nullable(Of Date), ByVal dtCustomDate5 As Nullable(Of Date), ByVal dblCustomNumber1 As Double, ByVal dblCustomNumber2 As Double, ByVal dblCustomNumber3 As Double, ByVal dblCustomNumber4 As Double, ByVal dblCustomNumber5 As Double, ByVal strCustomText1 As String, ByVal strCustomText2 As String, ByVal strCustomText3 As String, ByVal strCustomText4 As String, ByVal strCustomText5 As String, ByVal blnGlobalCustomer As Boolean, ByVal intHQID As Integer, ByVal dtLastStartingDate As Nullable(Of Date), ByVal dtLastClosingDate As Nullable(Of Date), ByVal dtLastUpdated As Date, ByVal blnLimitPurchase As Boolean, ByVal decLastClosingBalance As Decimal, ByVal intPrimaryShipToID As Integer, ByVal strState As String, ByVal intStoreID As Integer, ByVal blnLayawayCustomer As Boolean, ByVal blnEmployee As Boolean, ByVal strFirstName As String, ByVal strLastName As String, ByVal strAddress As String, ByVal strCity As String, ByVal strZip As String, ByVal decAccountBalance As Decimal, ByVal decCreditLimit As Decimal, ByVal decTotalSales As Decimal, ByVal dtAccountOpened As Date, ByVal dtLastVisit As Date, ByVal intTotalVisits As Integer, ByVal decTotalSavings As Decimal, ByVal sngCurrentDiscount As Single, ByVal shtPriceLevel As Short, ByVal blnTaxExempt As Boolean, ByVal strNotes As String, ByVal strTitle As String, ByVal strEmailAddress As String, ByVal strTaxNumber As String, ByVal strPictureName As String, ByVal intDefaultShippingServiceID As Integer, ByVal strPhoneNumber As String, ByVal strFaxNumber As String, ByVal intCashierID As Integer, ByVal intSalesRepID As Integer, ByVal decVouchers As Decimal, ByVal intValneVikRecordID As Nullable(Of Integer)) As Integer
        ' The whole body sits inside this Try, from opening the connection to reading the new ID,
        ' so any failure on that path reaches the caller as the wrapped ApplicationException built
        ' in the Catch below rather than as the raw SqlException or cast error.
        Try
            ' The column list and the VALUES list pair up by position, so they must keep the same
            ' order and count, while each @name is bound below by name. [ID] is left out, so the
            ' table has to generate it, and the SELECT @@Identity step relies on that. Adding a
            ' column means editing both lists and adding a matching Parameters.Add; a placeholder
            ' with no parameter makes the server reject the whole statement.
            Dim strSql As String = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID]) VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @ValneVikRecordID)"
            ' A new connection is made for every call, and Using closes and disposes it even when
            ' an exception escapes partway through the binding or execution.
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened once and used by both commands below. The identity
                ' query depends on running in the same session as the INSERT.
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    ' Fifteen seconds is shorter than SqlCommand's default of 30. When it runs
                    ' out, a SqlException is raised, which the general Catch wraps.
                    cmd.CommandTimeout = 15
                    ' NVarChar parameters are added without a size, so SqlClient sizes each one
                    ' from the length of its value. A string argument that is Nothing leaves the
                    ' parameter with no value, and SqlClient then fails the command for an
                    ' unsupplied parameter. Every text argument except Notes therefore needs a
                    ' real string; an empty string is stored as empty text.
                    cmd.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                    cmd.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
                    cmd.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    ' Bit parameters take the Boolean as is, so True is stored as 1 and False as
                    ' 0.
                    cmd.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
                    cmd.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                    cmd.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    ' An empty Nullable boxes to Nothing, which SqlClient would treat as an
                    ' unsupplied parameter. Missing values are therefore sent as DBNull.Value,
                    ' which stores NULL. CustomDate1 to 5, LastStartingDate, LastClosingDate
                    ' and ValneVikRecordID all follow this pattern.
                    If (Not dtCustomDate1.HasValue) Then
                        cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' HasValue is True in this branch, so the Nullable boxes to the Date
                        ' itself. The SQL DateTime type starts in 1753, so an earlier value such
                        ' as Date.MinValue overflows when the command runs and ends up in the
                        ' Catch.
                        cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
                    End If
                    If (Not dtCustomDate2.HasValue) Then
                        cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
                    End If
                    If (Not dtCustomDate3.HasValue) Then
                        cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
                    End If
                    If (Not dtCustomDate4.HasValue) Then
                        cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
                    End If
                    If (Not dtCustomDate5.HasValue) Then
                        cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
                    End If
                    ' Float is SQL Server's 8-byte floating type, the same width as Double, so
                    ' these values reach the table without being narrowed.
                    cmd.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                    cmd.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                    cmd.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                    cmd.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                    cmd.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                    ' The custom text fields have no Nothing check, so they follow the rule given
                    ' at @AccountNumber: callers must pass a string, empty if there is no value.
                    cmd.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                    cmd.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                    cmd.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                    cmd.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                    cmd.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                    cmd.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
                    ' HQID is a plain Integer, so an unset value is sent as 0, not NULL; the same
                    ' holds for StoreID, PrimaryShipToID and the other Integer IDs below.
                    cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    If (Not dtLastStartingDate.HasValue) Then
                        cmd.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
                    End If
                    If (Not dtLastClosingDate.HasValue) Then
                        cmd.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
                    End If
                    ' LastUpdated is a non-nullable Date and is always written. A default Date,
                    ' which falls in year 1, is below the DateTime lower bound and makes the
                    ' INSERT fail. AccountOpened and LastVisit below follow the same rule.
                    cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmd.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
                    ' Money keeps at most four decimal places, so a Decimal such as 12.34567
                    ' cannot be stored exactly. A value outside the Money range fails the command.
                    ' Every Money parameter in this method follows this.
                    cmd.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
                    cmd.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
                    cmd.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmd.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
                    cmd.Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
                    cmd.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
                    cmd.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
                    cmd.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                    cmd.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    cmd.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    ' AccountBalance, CreditLimit and TotalSales are written exactly as passed;
                    ' nothing here checks one against another, for example the balance against the
                    ' limit.
                    cmd.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
                    cmd.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
                    cmd.Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
                    ' Like LastUpdated, this Date has no null branch, so the caller must supply a
                    ' real date within the DateTime range.
                    cmd.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
                    cmd.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
                    ' TotalVisits is written as passed; a new row with 0 visits stores 0.
                    cmd.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
                    cmd.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
                    ' Real is the 4-byte float that matches Single. A discount such as 0.1 is
                    ' therefore held as the nearest Single, about 0.100000001, not an exact
                    ' decimal.
                    cmd.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
                    ' SmallInt matches Short, so the Short parameter type already limits the price
                    ' level to -32768 through 32767 before it reaches SQL.
                    cmd.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                    cmd.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
                    ' Notes is the only text field given a Nothing check. Nothing is stored as
                    ' NULL, while an empty string is stored as empty text, so callers can tell "no
                    ' notes" from "blank notes" only through this field.
                    If (strNotes Is Nothing) Then
                        cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    End If
                    cmd.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    cmd.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    cmd.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                    cmd.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                    cmd.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
                    cmd.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    cmd.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    ' Vouchers follows the same Money rules as the balances above.
                    cmd.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                    If (Not intValneVikRecordID.HasValue) Then
                        cmd.Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        ' HasValue is True here, so assigning the Nullable boxes its Integer; for
                        ' example, 42 is sent as the integer 42.
                        cmd.Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = intValneVikRecordID
                    End If
                    ' This runs the INSERT, and the row count it returns is not used. A constraint
                    ' violation, such as a duplicate key or NULL in a column that forbids it,
                    ' raises a SqlException here, so the identity query below never runs and no ID
                    ' is returned.
                    cmd.ExecuteNonQuery()
                End Using
                ' The ID is declared outside the inner Using so that it still holds the value
                ' after the identity command is disposed.
                Dim intID As Integer
                ' @@Identity returns the last identity value created in this connection's session
                ' in any scope, triggers included. That is why it runs on the same cnn straight
                ' after the INSERT. If a trigger on Customer inserted into another table that has
                ' an identity column, this would return that table's value instead.
                Using cmd As New SqlCommand("SELECT @@Identity", cnn)
                    cmd.CommandTimeout = 15
                    ' SQL Server returns @@Identity as a numeric value, which ExecuteScalar hands
                    ' back as a Decimal, and CInt narrows it to Integer. If no identity value was
                    ' produced, the result is DBNull; CInt cannot convert that, so the cast fails
                    ' and goes to the Catch.
                    intID = CInt(cmd.ExecuteScalar()) ' Get the ID number assigned to this record
                End Using
                ' Closing here releases the connection before the result is set. On error paths
                ' that skip this line, the enclosing Using still disposes the connection.
                cnn.Close()
                ' Assigning to the function's own name sets the value returned when End Function
                ' is reached. For example, if the database assigned 1057, the caller receives
                ' 1057.
                Insert = intID
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is passed on unchanged, so callers see the abort itself rather than
            ' an ApplicationException. VB tries Catch clauses in order, so this clause must stay
            ' above the general Exception clause.
            Throw
        Catch ex As Exception
            ' Any other failure is wrapped: opening the connection, a value that will not convert,
            ' a SQL error, a timeout or the identity cast. The message puts the method and table
            ' ahead of the inner message, and the original exception is kept as InnerException
            ' with its own details and stack.
            Throw New ApplicationException("clsDbCustomer.Insert: Error inserting record " & _
             "to table ""Customer"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts a new record into the table "Customer"
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal strAccountNumber As String, ByVal intAccountTypeID As Integer, ByVal strAddress2 As String, ByVal blnAssessFinanceCharges As Boolean, ByVal strCompany As String, ByVal strCountry As String, ByVal dtCustomDate1 As Nullable(Of Date), ByVal dtCustomDate2 As Nullable(Of Date), ByVal dtCustomDate3 As Nullable(Of Date), ByVal dtCustomDate4 As Nullable(Of Date), ByVal dtCustomDate5 As Nullable(Of Date), ByVal dblCustomNumber1 As Double, ByVal dblCustomNumber2 As Double, ByVal dblCustomNumber3 As Double, ByVal dblCustomNumber4 As Double, ByVal dblCustomNumber5 As Double, ByVal strCustomText1 As String, ByVal strCustomText2 As String, ByVal strCustomText3 As String, ByVal strCustomText4 As String, ByVal strCustomText5 As String, ByVal blnGlobalCustomer As Boolean, ByVal intHQID As Integer, ByVal dtLastStartingDate As Nullable(Of Date), ByVal dtLastClosingDate As Nullable(Of Date), ByVal dtLastUpdated As Date, ByVal blnLimitPurchase As Boolean, ByVal decLastClosingBalance As Decimal, ByVal intPrimaryShipToID As Integer, ByVal strState As String, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal blnLayawayCustomer As Boolean, ByVal blnEmployee As Boolean, ByVal strFirstName As String, ByVal strLastName As String, ByVal strAddress As String, ByVal strCity As String, ByVal strZip As String, ByVal decAccountBalance As Decimal, ByVal decCreditLimit As Decimal, ByVal decTotalSales As Decimal, ByVal dtAccountOpened As Date, ByVal dtLastVisit As Date, ByVal intTotalVisits As Integer, ByVal decTotalSavings As Decimal, ByVal sngCurrentDiscount As Single, ByVal shtPriceLevel As Short, ByVal blnTaxExempt As Boolean, ByVal strNotes As String, ByVal strTitle As String, ByVal strEmailAddress As String, ByVal strTaxNumber As String, ByVal strPictureName As String, ByVal intDefaultShippingServiceID As Integer, ByVal strPhoneNumber As String, ByVal strFaxNumber As String, ByVal intCashierID As Integer, ByVal intSalesRepID As Integer, ByVal decVouchers As Decimal, ByVal intValneVikRecordID As Nullable(Of Integer))
        ' This overload takes one more Integer, intID, placed between intStoreID and
        ' blnLayawayCustomer, and that extra parameter is what separates it from the Function.
        ' Callers passing arguments by position must put the ID exactly there, or every later
        ' argument shifts by one place.
        Try
            ' This statement inserts [ID] after [StoreID] and pairs it with @ID, so the row is
            ' written with the caller's ID instead of one the table generates. SQL Server refuses
            ' an explicit value for an IDENTITY column unless IDENTITY_INSERT is on in the same
            ' session, so this call succeeds only where the ID column accepts explicit values.
            Dim strSql As String = "INSERT INTO [Customer] ([AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID]) VALUES (@AccountNumber, @AccountTypeID, @Address2, @AssessFinanceCharges, @Company, @Country, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @GlobalCustomer, @HQID, @LastStartingDate, @LastClosingDate, @LastUpdated, @LimitPurchase, @LastClosingBalance, @PrimaryShipToID, @State, @StoreID, @ID, @LayawayCustomer, @Employee, @FirstName, @LastName, @Address, @City, @Zip, @AccountBalance, @CreditLimit, @TotalSales, @AccountOpened, @LastVisit, @TotalVisits, @TotalSavings, @CurrentDiscount, @PriceLevel, @TaxExempt, @Notes, @Title, @EmailAddress, @TaxNumber, @PictureName, @DefaultShippingServiceID, @PhoneNumber, @FaxNumber, @CashierID, @SalesRepID, @Vouchers, @ValneVikRecordID)"
            ' As in the Function, the connection is made and disposed within this call. The two
            ' overloads share nothing, so they can be called in any order.
            Using cnn As New SqlConnection(Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    ' Same 15-second limit as the Function overload; running out raises a
                    ' SqlException that the Catch below wraps.
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                    cmd.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
                    cmd.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    cmd.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
                    cmd.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                    cmd.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    ' The Nullable handling here matches the Function overload exactly. The two
                    ' share no binding code, so a change to one field's handling has to be copied
                    ' into both methods.
                    If (Not dtCustomDate1.HasValue) Then
                        cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
                    End If
                    If (Not dtCustomDate2.HasValue) Then
                        cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
                    End If
                    If (Not dtCustomDate3.HasValue) Then
                        cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
                    End If
                    If (Not dtCustomDate4.HasValue) Then
                        cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
                    End If
                    If (Not dtCustomDate5.HasValue) Then
                        cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
                    End If
                    cmd.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                    cmd.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                    cmd.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                    cmd.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                    cmd.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                    cmd.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                    cmd.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                    cmd.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                    cmd.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                    cmd.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                    cmd.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
                    cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    If (Not dtLastStartingDate.HasValue) Then
                        cmd.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
                    End If
                    If (Not dtLastClosingDate.HasValue) Then
                        cmd.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
                    End If
                    cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmd.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
                    cmd.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
                    cmd.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
                    cmd.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' @ID is bound by name, so its place in this Add sequence does not matter to
                    ' SQL; it simply follows the column order. Any Integer, including 0 or a
                    ' negative number, is sent as is, with no check here.
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
                    cmd.Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
                    cmd.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
                    cmd.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
                    cmd.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                    cmd.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    cmd.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    cmd.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
                    cmd.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
                    cmd.Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
                    cmd.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
                    cmd.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
                    cmd.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
                    cmd.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
                    cmd.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
                    cmd.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                    cmd.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
                    ' Notes again turns Nothing into NULL and keeps an empty string as empty text,
                    ' as in the Function overload.
                    If (strNotes Is Nothing) Then
                        cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    End If
                    cmd.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    cmd.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    cmd.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
                    cmd.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                    cmd.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
                    cmd.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    cmd.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    cmd.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                    If (Not intValneVikRecordID.HasValue) Then
                        cmd.Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = intValneVikRecordID
                    End If
                    ' Only the INSERT runs here; the row's ID is the one the caller passed, so
                    ' nothing is read back. A duplicate or rejected ID shows up as a SqlException
                    ' at this call.
                    cmd.ExecuteNonQuery()
                End Using
                ' The connection is closed explicitly on success, and the Using disposes it on any
                ' error path that skips this line.
                cnn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' The thread abort is passed through unwrapped and must stay ahead of the general
            ' Catch, for the same reason as in the Function overload.
            Throw
        Catch ex As Exception
            ' This message text is identical to the Function's, so the two overloads can be told
            ' apart only by the stack trace. As before, the original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbCustomer.Insert: Error inserting record " & _
             "to table ""Customer"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
