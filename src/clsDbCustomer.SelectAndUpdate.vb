' Reads and updates rows of the Customer table through SqlClient, with every method a Shared
' member that either runs one UPDATE or runs one SELECT and returns a clsDrCustomer row. The three
' Update overloads run on a connection the caller supplies, and two of them also take a
' transaction. Two of those overloads build the SET list from caller-supplied SqlParameter
' objects, whose names with the '@' removed double as column names. The third binds an explicit
' argument for each listed column. The three select functions open their own connection from
' Settings.RmsConnectionString, fill a clsDtCustomer table, and hand back its first row or
' Nothing. Each method rethrows ThreadAbortException untouched and wraps any other failure in an
' ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

  ''' <summary>
  ''' Updates the specified record with the given data.
  ''' </summary>
  ''' <param name="intID">The identity key value of the record to update. [Type: primary key]</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                           ByVal intID As Integer, _
               ByVal ParamArray aspParams As SqlParameter())

    ' One "[Column] = @Column" fragment per parameter; joined with commas, they form the SET list,
    ' so @City and @Zip give "[City] = @City, [Zip] = @Zip".
    Dim lst As New List(Of String) ' Items to update

    ' The name check below throws inside this Try, so a bad name reaches the caller wrapped a
    ' second time by the generic Catch, with the Update prefix in front of the message.
    Try
      ' An empty array leaves nothing between SET and WHERE, so the server rejects the statement
      ' and the caller sees the wrapped ApplicationException; at least one parameter is needed.
      For Each spParameter As SqlParameter In aspParams
        ' The name must start with '@' because it is used verbatim as the placeholder, and the
        ' column name is derived from it by stripping the '@'.
        If Not spParameter.ParameterName.StartsWith("@") Then _
            Throw New ApplicationException(
            "Parameter name missing leading '@'. Parameter: " &
            spParameter.ParameterName)

        ' The column name comes straight from the parameter name, so "@Zip" targets [Zip];
        ' TrimStart removes every leading '@', not just one.
        lst.Add("[" & spParameter.ParameterName.TrimStart("@"c) _
                & "] = " & spParameter.ParameterName)
      Next spParameter

      ' Formulate the SQL statement for the record update
      Dim strSQLStatement As String = _
          "UPDATE [Customer] SET " & String.Join(", ", lst.ToArray) & " WHERE [ID] = @ID"

      ' Create database command
      Using cmdCommand As New SqlCommand(strSQLStatement, scConnection)
        ' Fifteen seconds is the command timeout used by every method here; a slower statement
        ' raises a timeout that the generic Catch wraps.
        cmdCommand.CommandTimeout = 15
        ' Add single parameters to command object
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' Add array of parameters to command object
        cmdCommand.Parameters.AddRange(aspParams)

        ' Update record in database
        cmdCommand.ExecuteNonQuery()
      End Using

    Catch tae As Threading.ThreadAbortException
      ' Rethrown as-is so a thread abort keeps its own type instead of being turned into an
      ' ApplicationException by the next handler.
      Throw

    Catch ex As Exception
      ' The message names the method and the table, and the original exception travels along as
      ' InnerException for diagnosis.
      Throw New ApplicationException(
                "clsDbCustomer.Update: Error updating record in table ""Customer"": " &
                ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Updates the specified record with the given data.
  ''' </summary>
  Friend Shared Sub Update(
      ByVal scConnection As SqlConnection,
      ByVal stTransaction As SqlTransaction,
      ByVal strAccountNumber As String,
      ByVal intAccountTypeID As Integer,
      ByVal strAddress2 As String,
      ByVal blnAssessFinanceCharges As Boolean,
      ByVal strCompany As String,
      ByVal strCountry As String,
      ByVal dtCustomDate1 As Nullable(Of Date),
      ByVal dtCustomDate2 As Nullable(Of Date),
      ByVal dtCustomDate3 As Nullable(Of Date),
      ByVal dtCustomDate4 As Nullable(Of Date),
      ByVal dtCustomDate5 As Nullable(Of Date),
      ByVal dblCustomNumber1 As Double,
      ByVal dblCustomNumber2 As Double,
      ByVal dblCustomNumber3 As Double,
      ByVal dblCustomNumber4 As Double,
      ByVal dblCustomNumber5 As Double,
      ByVal strCustomText1 As String,
      ByVal strCustomText2 As String,
      ByVal strCustomText3 As String,
      ByVal strCustomText4 As String,
      ByVal strCustomText5 As String,
      ByVal blnGlobalCustomer As Boolean,
      ByVal intHQID As Integer,
      ByVal dtLastStartingDate As Nullable(Of Date),
      ByVal dtLastClosingDate As Nullable(Of Date),
      ByVal dtLastUpdated As Date,
      ByVal blnLimitPurchase As Boolean,
      ByVal decLastClosingBalance As Decimal,
      ByVal intPrimaryShipToID As Integer,
      ByVal strState As String,
      ByVal intStoreID As Integer,
      ByVal intID As Integer,
      ByVal blnLayawayCustomer As Boolean,
      ByVal blnEmployee As Boolean,
      ByVal strFirstName As String,
      ByVal strLastName As String,
      ByVal strAddress As String,
      ByVal strCity As String,
      ByVal strZip As String,
      ByVal decAccountBalance As Decimal,
      ByVal decCreditLimit As Decimal,
      ByVal decTotalSales As Decimal,
      ByVal dtAccountOpened As Date,
      ByVal dtLastVisit As Date,
      ByVal intTotalVisits As Integer,
      ByVal decTotalSavings As Decimal,
      ByVal sngCurrentDiscount As Single,
      ByVal shtPriceLevel As Short,
      ByVal blnTaxExempt As Boolean,
      ByVal strNotes As String,
      ByVal strTitle As String,
      ByVal strEmailAddress As String,
      ByVal strTaxNumber As String,
      ByVal strPictureName As String,
      ByVal intDefaultShippingServiceID As Integer,
      ByVal strPhoneNumber As String,
      ByVal strFaxNumber As String,
      ByVal intCashierID As Integer,
      ByVal intSalesRepID As Integer,
      ByVal decVouchers As Decimal,
      ByVal intValneVikRecordID As Nullable(Of Integer))


    ' The statement is fixed: it assigns every column listed here from its own argument and uses
    ' ID only in the WHERE clause. DBTimeStamp, which the select functions read, is never written.
    Try
      ' Formulate the SQL statement for the record update
      Dim strSQLStatement As String = _
          "UPDATE [Customer] SET [AccountNumber] = @AccountNumber, " _
          & "[AccountTypeID] = @AccountTypeID, " _
          & "[Address2] = @Address2, " _
          & "[AssessFinanceCharges] = @AssessFinanceCharges, " _
          & "[Company] = @Company, " _
          & "[Country] = @Country, " _
          & "[CustomDate1] = @CustomDate1, " _
          & "[CustomDate2] = @CustomDate2, " _
          & "[CustomDate3] = @CustomDate3, " _
          & "[CustomDate4] = @CustomDate4, " _
          & "[CustomDate5] = @CustomDate5, " _
          & "[CustomNumber1] = @CustomNumber1, " _
          & "[CustomNumber2] = @CustomNumber2, " _
          & "[CustomNumber3] = @CustomNumber3, " _
          & "[CustomNumber4] = @CustomNumber4, " _
          & "[CustomNumber5] = @CustomNumber5, " _
          & "[CustomText1] = @CustomText1, " _
          & "[CustomText2] = @CustomText2, " _
          & "[CustomText3] = @CustomText3, " _
          & "[CustomText4] = @CustomText4, " _
          & "[CustomText5] = @CustomText5, " _
          & "[GlobalCustomer] = @GlobalCustomer, " _
          & "[HQID] = @HQID, " _
          & "[LastStartingDate] = @LastStartingDate, " _
          & "[LastClosingDate] = @LastClosingDate, " _
          & "[LastUpdated] = @LastUpdated, " _
          & "[LimitPurchase] = @LimitPurchase, " _
          & "[LastClosingBalance] = @LastClosingBalance, " _
          & "[PrimaryShipToID] = @PrimaryShipToID, " _
          & "[State] = @State, " _
          & "[StoreID] = @StoreID, " _
          & "[LayawayCustomer] = @LayawayCustomer, " _
          & "[Employee] = @Employee, " _
          & "[FirstName] = @FirstName, " _
          & "[LastName] = @LastName, " _
          & "[Address] = @Address, " _
          & "[City] = @City, " _
          & "[Zip] = @Zip, " _
          & "[AccountBalance] = @AccountBalance, " _
          & "[CreditLimit] = @CreditLimit, " _
          & "[TotalSales] = @TotalSales, " _
          & "[AccountOpened] = @AccountOpened, " _
          & "[LastVisit] = @LastVisit, " _
          & "[TotalVisits] = @TotalVisits, " _
          & "[TotalSavings] = @TotalSavings, " _
          & "[CurrentDiscount] = @CurrentDiscount, " _
          & "[PriceLevel] = @PriceLevel, " _
          & "[TaxExempt] = @TaxExempt, " _
          & "[Notes] = @Notes, " _
          & "[Title] = @Title, " _
          & "[EmailAddress] = @EmailAddress, " _
          & "[TaxNumber] = @TaxNumber, " _
          & "[PictureName] = @PictureName, " _
          & "[DefaultShippingServiceID] = @DefaultShippingServiceID, " _
          & "[PhoneNumber] = @PhoneNumber, " _
          & "[FaxNumber] = @FaxNumber, " _
          & "[CashierID] = @CashierID, " _
          & "[SalesRepID] = @SalesRepID, " _
          & "[Vouchers] = @Vouchers, " _
          & "[ValneVikRecordID] = @ValneVikRecordID WHERE [ID] = @ID"

      ' Create database command
      Using cmdCommand As New SqlCommand(strSQLStatement, scConnection, stTransaction)
        ' The command is built with stTransaction, which ADO.NET requires when the connection has
        ' a pending transaction; a command without it would be refused by ExecuteNonQuery.
        cmdCommand.CommandTimeout = 15
        ' Add single parameters to command object
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' String arguments other than strNotes are bound exactly as passed. NVarChar is given
        ' without a size, so the length is taken from each value.
        cmdCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
        cmdCommand.Parameters.Add("@AccountTypeID", SqlDbType.Int).Value = intAccountTypeID
        cmdCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
        cmdCommand.Parameters.Add("@AssessFinanceCharges", SqlDbType.Bit).Value = blnAssessFinanceCharges
        cmdCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
        cmdCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
        ' A Nullable without a value becomes DBNull.Value, which stores SQL NULL; dtCustomDate1 =
        ' Nothing therefore clears CustomDate1. The same pattern repeats for each nullable
        ' argument below.
        If Not dtCustomDate1.HasValue Then
          ' Set empty SQL variables to NULL
          cmdCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
        Else
          ' Boxing a Nullable that has a value boxes the underlying Date, so the parameter
          ' receives an ordinary Date.
          cmdCommand.Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
        End If
        If Not dtCustomDate2.HasValue Then
          ' Set empty SQL variables to NULL
          cmdCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
        End If
        If Not dtCustomDate3.HasValue Then
          ' Set empty SQL variables to NULL
          cmdCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
        End If
        If Not dtCustomDate4.HasValue Then
          ' Set empty SQL variables to NULL
          cmdCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
        End If
        If Not dtCustomDate5.HasValue Then
          ' Set empty SQL variables to NULL
          cmdCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
        End If
        ' Float is SQL Server's double-precision type, matching the Double arguments one-to-one.
        cmdCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
        cmdCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
        cmdCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
        cmdCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
        cmdCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
        cmdCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
        cmdCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
        cmdCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
        cmdCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
        cmdCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
        cmdCommand.Parameters.Add("@GlobalCustomer", SqlDbType.Bit).Value = blnGlobalCustomer
        cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        ' Only the Nullable dates can become NULL. Plain Date arguments such as dtLastUpdated,
        ' dtAccountOpened and dtLastVisit are always sent and must lie within SQL DateTime's
        ' range, which starts in 1753. An uninitialised Date (year 1) is rejected rather than
        ' stored.
        If Not dtLastStartingDate.HasValue Then
          ' Set empty SQL variables to NULL
          cmdCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@LastStartingDate", SqlDbType.DateTime).Value = dtLastStartingDate
        End If
        If Not dtLastClosingDate.HasValue Then
          ' Set empty SQL variables to NULL
          cmdCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@LastClosingDate", SqlDbType.DateTime).Value = dtLastClosingDate
        End If
        ' LastUpdated is set from the caller's value; this statement does not stamp the current
        ' time.
        cmdCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        cmdCommand.Parameters.Add("@LimitPurchase", SqlDbType.Bit).Value = blnLimitPurchase
        ' Money keeps four decimal places, so Decimal arguments with finer fractions are rounded
        ' by the server type.
        cmdCommand.Parameters.Add("@LastClosingBalance", SqlDbType.Money).Value = decLastClosingBalance
        cmdCommand.Parameters.Add("@PrimaryShipToID", SqlDbType.Int).Value = intPrimaryShipToID
        cmdCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
        cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmdCommand.Parameters.Add("@LayawayCustomer", SqlDbType.Bit).Value = blnLayawayCustomer
        cmdCommand.Parameters.Add("@Employee", SqlDbType.Bit).Value = blnEmployee
        cmdCommand.Parameters.Add("@FirstName", SqlDbType.NVarChar).Value = strFirstName
        cmdCommand.Parameters.Add("@LastName", SqlDbType.NVarChar).Value = strLastName
        cmdCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
        cmdCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
        cmdCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
        ' AccountBalance, CreditLimit, TotalSales and the other Money columns are written exactly
        ' as given; no balance arithmetic happens here.
        cmdCommand.Parameters.Add("@AccountBalance", SqlDbType.Money).Value = decAccountBalance
        cmdCommand.Parameters.Add("@CreditLimit", SqlDbType.Money).Value = decCreditLimit
        cmdCommand.Parameters.Add("@TotalSales", SqlDbType.Money).Value = decTotalSales
        cmdCommand.Parameters.Add("@AccountOpened", SqlDbType.DateTime).Value = dtAccountOpened
        cmdCommand.Parameters.Add("@LastVisit", SqlDbType.DateTime).Value = dtLastVisit
        cmdCommand.Parameters.Add("@TotalVisits", SqlDbType.Int).Value = intTotalVisits
        cmdCommand.Parameters.Add("@TotalSavings", SqlDbType.Money).Value = decTotalSavings
        ' Real is single precision, matching the Single argument; SmallInt on the next line
        ' matches Short, range -32768 to 32767.
        cmdCommand.Parameters.Add("@CurrentDiscount", SqlDbType.Real).Value = sngCurrentDiscount
        cmdCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
        cmdCommand.Parameters.Add("@TaxExempt", SqlDbType.Bit).Value = blnTaxExempt
        ' Notes is the only string argument converted from Nothing to NULL; an empty string is
        ' stored as an empty string, not NULL.
        If strNotes Is Nothing Then
          ' Set empty SQL variables to NULL
          cmdCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
        End If
        cmdCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
        cmdCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
        cmdCommand.Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
        cmdCommand.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
        cmdCommand.Parameters.Add("@DefaultShippingServiceID", SqlDbType.Int).Value = intDefaultShippingServiceID
        cmdCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
        cmdCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
        cmdCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
        cmdCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        cmdCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
        ' ValneVikRecordID is the only nullable integer; Nothing clears the column, any value is
        ' bound as Int.
        If Not intValneVikRecordID.HasValue Then
          ' Set empty SQL variables to NULL
          cmdCommand.Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = DBNull.Value
        Else
          ' As with the dates, boxing the Nullable with a value passes the plain Integer.
          cmdCommand.Parameters.Add("@ValneVikRecordID", SqlDbType.Int).Value = intValneVikRecordID
        End If

        ' Update record in database
        cmdCommand.ExecuteNonQuery()
      End Using

    Catch tae As Threading.ThreadAbortException
      ' Thread aborts bypass the wrapping below, exactly as in the other overloads.
      Throw

    Catch ex As Exception
      ' The original SqlException, for example a constraint violation or timeout, is kept as
      ' InnerException.
      Throw New ApplicationException(
                "clsDbCustomer.Update: Error updating record in table ""Customer"": " &
                ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Updates the specified record with the given data.
  ''' </summary>
  ''' <param name="intID">The identity key value of the record to update. [Type: primary key]</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection,
                           ByVal stTransaction As SqlTransaction,
                           ByVal intID As Integer,
               ByVal ParamArray aspParams As SqlParameter())

    ' Collects "[Column] = @Column" fragments exactly as the connection-only overload does; this
    ' overload differs only in enlisting the command in stTransaction.
    Dim lst As New List(Of String) ' Items to update

    ' The name check throws inside this Try, so its ApplicationException is wrapped again by the
    ' generic Catch.
    Try
      ' An empty array produces "SET  WHERE", which the server rejects, so callers must supply at
      ' least one column to change.
      For Each spParameter As SqlParameter In aspParams
        ' The '@' prefix is required because the name serves both as placeholder and, stripped, as
        ' the column name.
        If Not spParameter.ParameterName.StartsWith("@") Then _
            Throw New ApplicationException(
            "Parameter name missing leading '@'. Parameter: " &
            spParameter.ParameterName)

        ' "@Title" becomes "[Title] = @Title"; TrimStart strips only leading '@' characters.
        lst.Add("[" & spParameter.ParameterName.TrimStart("@"c) _
                & "] = " & spParameter.ParameterName)
      Next spParameter

      ' Formulate the SQL statement for the record update
      Dim strSQLStatement As String = _
          "UPDATE [Customer] SET " & String.Join(", ", lst.ToArray) & " WHERE [ID] = @ID"

      ' Create database command
      Using cmdCommand As New SqlCommand(strSQLStatement, scConnection, stTransaction)
        ' The transaction is passed to the SqlCommand constructor above, so the UPDATE commits or
        ' rolls back with the caller's other work on that transaction.
        cmdCommand.CommandTimeout = 15
        ' Add single parameters to command object
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' Add array of parameters to command object
        cmdCommand.Parameters.AddRange(aspParams)

        ' Update record in database
        cmdCommand.ExecuteNonQuery()
      End Using

    Catch tae As Threading.ThreadAbortException
      ' Thread aborts are rethrown unchanged rather than wrapped.
      Throw

    Catch ex As Exception
      ' Wrapped with the original as InnerException; the message carries no hint of which overload
      ' failed.
      Throw New ApplicationException(
                "clsDbCustomer.Update: Error updating record in table ""Customer"": " &
                ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Returns the first row of the table.
  ''' </summary>
  ''' <returns>Returns an instance of clsDrCustomer.</returns>
  ''' <remarks>If the table holds multiple rows, only the first row is returned.</remarks>
  Friend Shared Function GetDataRow() As clsDrCustomer

    ' Stays Nothing when the table is empty, which is how callers learn that no row exists.
    Dim drRow As clsDrCustomer = Nothing

    ' The column list is the same in all three select functions and includes DBTimeStamp, so
    ' clsDtCustomer must accept every listed column.
    Try
      ' Prepare SQL statement
      Dim strSqlStatement As String = _
         "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], " _
        & "[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " _
        & "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " _
        & "[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], " _
        & "[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], " _
        & "[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], " _
        & "[LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " _
        & "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " _
        & "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], " _
        & "[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], " _
        & "[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " _
        & "[Vouchers], [ValneVikRecordID] FROM [Customer]"

      ' Create database connection and data adapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' A fresh connection from Settings.RmsConnectionString is used, so this read runs outside
        ' any transaction an Update caller holds on its own connection.
        scConnection.Open()

        ' Create database command
        Using cmdCommand As New SqlCommand(strSqlStatement, scConnection)
          ' Same fifteen-second limit as the updates; a SELECT with no WHERE reads the whole table
          ' before the first row is taken.
          cmdCommand.CommandTimeout = 15

          ' The adapter leaves the connection open after Fill because it was already open; the
          ' Close below and the Using blocks release it.
          Using adpAdapter As New SqlDataAdapter(cmdCommand)
            ' Create temporary data table
            Using dtTemp As New clsDtCustomer
              ' Fill the data table
              adpAdapter.Fill(dtTemp)

              ' If a record was found, retrieve it
              If dtTemp.Rows.Count > 0 Then drRow = dtTemp.Rows(0)
            End Using
          End Using
        End Using

        ' Explicit Close before End Using; disposal would close the connection anyway.
        scConnection.Close()
      End Using

    Catch tae As Threading.ThreadAbortException
      ' Thread aborts pass through without wrapping.
      Throw

    Catch ex As Exception
      ' Any SQL or fill error, such as a column clsDtCustomer cannot hold, reaches the caller as
      ' this ApplicationException with the original as InnerException.
      Throw New ApplicationException(
                "clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " &
                ex.Message, ex)
    End Try

    ' There is no ORDER BY, so with several rows the row returned is whichever the server sends
    ' first, and that order is not guaranteed.
    Return drRow
  End Function

  ''' <summary>
  ''' Returns the first row of the table based on the given parameters.
  ''' </summary>
  ''' <param name="aspParams">An array of parameters used during the search of the record(s).</param>
  ''' <returns>Returns an instance of clsDrCustomer.</returns>
  ''' <remarks>If the search parameters return multiple rows, only the first row is returned.</remarks>
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) _
      As clsDrCustomer

    ' Nothing is returned when no row matches the criteria.
    Dim drRow As clsDrCustomer = Nothing

    ' Building the criteria happens inside the Try, so the name-check exception is wrapped by the
    ' generic Catch.
    Try
      ' Prepare SQL statement
      Dim strSqlStatement As String = _
         "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], " _
        & "[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " _
        & "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " _
        & "[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], " _
        & "[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], " _
        & "[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], " _
        & "[LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " _
        & "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " _
        & "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], " _
        & "[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], " _
        & "[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " _
        & "[Vouchers], [ValneVikRecordID] FROM [Customer]"

      ' Create parameter array
      Dim lst As New List(Of String)

      ' Each parameter becomes one equality test, and all tests are combined with AND. An empty
      ' array adds no WHERE clause, making this behave like the parameterless overload.
      For Each spParameter As SqlParameter In aspParams
        ' The '@' is required because the name is both the placeholder and, stripped, the column
        ' being compared.
        If Not spParameter.ParameterName.StartsWith("@") Then _
          Throw New ApplicationException(
          "Parameter name missing leading '@'. Parameter: " &
          spParameter.ParameterName)

        ' Trim removes '@' from both ends, so "@City" gives "[City] = @City". @FirstName plus
        ' @LastName yields " WHERE [FirstName] = @FirstName AND [LastName] = @LastName".
        lst.Add("[" & spParameter.ParameterName.Trim("@"c) _
                & "] = " & spParameter.ParameterName)
      Next spParameter

      ' Add criteria to filter results
      If lst.Count > 0 Then strSqlStatement &= " WHERE " & Join(lst.ToArray, " AND ")

      ' Create database connection and data adapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' The connection is opened only after the statement is fully built, so a bad parameter
        ' name fails before any database work.
        scConnection.Open()

        ' Create database command
        Using cmdCommand As New SqlCommand(strSqlStatement, scConnection)
          ' The criteria parameter objects are attached to this command's collection below, so one
          ' already held by another command's collection is refused by ADO.NET.
          cmdCommand.CommandTimeout = 15

          ' Add criteria parameters to command object
          cmdCommand.Parameters.AddRange(aspParams)

          ' A parameter whose value is DBNull.Value matches no row, because = against NULL is
          ' never true under SQL Server's default ANSI_NULLS setting.
          Using adpAdapter As New SqlDataAdapter(cmdCommand)
            ' Create temporary data table
            Using dtTemp As New clsDtCustomer
              ' Fill the data table
              adpAdapter.Fill(dtTemp)

              ' If a record was found, retrieve it
              If dtTemp.Rows.Count > 0 Then drRow = dtTemp.Rows(0)
            End Using
          End Using
        End Using

        ' Explicit Close precedes disposal of the connection.
        scConnection.Close()
      End Using

    Catch tae As Threading.ThreadAbortException
      ' Thread aborts are not wrapped.
      Throw

    Catch ex As Exception
      ' Wraps the failure, keeping the original exception as InnerException.
      Throw New ApplicationException(
                "clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " &
                ex.Message, ex)
    End Try

    ' There is no ORDER BY, so when several rows match, which one comes first depends on the
    ' server.
    Return drRow
  End Function

  ''' <summary>
  ''' Returns the first row of the table based on the given parameters used in a LIKE statement.
  ''' </summary>
  ''' <param name="aspParams">An array of parameters used during the search of the record(s).</param>
  ''' <returns>Returns an instance of clsDrCustomer.</returns>
  ''' <remarks>If the search parameters return multiple rows, only the first row is returned.</remarks>
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) _
      As clsDrCustomer

    ' Nothing is returned when no row satisfies the LIKE and equality criteria.
    Dim drRow As clsDrCustomer = Nothing

    ' All criteria are joined with AND, as in GetDataRow, but string values switch the operator
    ' from = to LIKE.
    Try
      ' Prepare SQL statement
      Dim strSqlStatement As String = _
         "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], " _
        & "[Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], " _
        & "[CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " _
        & "[CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], " _
        & "[GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], " _
        & "[LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], " _
        & "[LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], " _
        & "[AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], " _
        & "[TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], " _
        & "[Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], " _
        & "[DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " _
        & "[Vouchers], [ValneVikRecordID] FROM [Customer]"

      ' Create parameter array
      Dim lst As New List(Of String)

      ' An empty array adds no WHERE clause, so the first row of the whole table is returned.
      For Each spParameter As SqlParameter In aspParams
        ' The '@' prefix is needed because the name is reused as the placeholder and, stripped, as
        ' the column name.
        If Not spParameter.ParameterName.StartsWith("@") Then _
          Throw New ApplicationException(
          "Parameter name missing leading '@'. Parameter: " &
          spParameter.ParameterName)

        ' The operator is chosen by the runtime type of Value, not by the column's type. A String
        ' gets LIKE, so the caller supplies any wildcards: "Sm%" on @LastName matches "Smith",
        ' while "Smith" alone behaves like equality.
        If TypeOf spParameter.Value Is String Then
          ' Trim strips '@' from both ends; "@City" becomes "[City] LIKE @City".
          lst.Add("[" & spParameter.ParameterName.Trim("@"c) _
                  & "] LIKE " & spParameter.ParameterName)
        Else
          ' Numbers, dates, booleans, DBNull.Value and a Nothing value all fall here and are
          ' compared with =.
          lst.Add("[" & spParameter.ParameterName.Trim("@"c) _
                  & "] = " & spParameter.ParameterName)
        End If
      Next spParameter

      ' Add criteria to filter results
      If lst.Count > 0 Then strSqlStatement &= " WHERE " & Join(lst.ToArray, " AND ")

      ' Create database connection and data adapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' A separate connection from Settings.RmsConnectionString is opened for each call,
        ' independent of any caller transaction.
        scConnection.Open()

        ' Create database command
        Using cmdCommand As New SqlCommand(strSqlStatement, scConnection)
          ' Same fifteen-second timeout; a leading '%' pattern can force a scan of the whole
          ' table.
          cmdCommand.CommandTimeout = 15

          ' Add criteria parameters to command object
          cmdCommand.Parameters.AddRange(aspParams)

          ' The adapter fills clsDtCustomer from the already-open connection and leaves it open
          ' for the Close below.
          Using adpAdapter As New SqlDataAdapter(cmdCommand)
            ' Create temporary data table
            Using dtTemp As New clsDtCustomer
              ' Fill the data table
              adpAdapter.Fill(dtTemp)

              ' If a record was found, retrieve it
              If dtTemp.Rows.Count > 0 Then drRow = dtTemp.Rows(0)
            End Using
          End Using
        End Using

        ' Explicit Close before the Using disposes the connection.
        scConnection.Close()
      End Using

    Catch tae As Threading.ThreadAbortException
      ' Thread aborts propagate unchanged.
      Throw

    Catch ex As Exception
      ' Wraps the failure with the original exception as InnerException.
      Throw New ApplicationException(
                "clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " &
                ex.Message, ex)
    End Try

    ' There is no ORDER BY, so with several matches the returned row depends on server ordering.
    Return drRow
  End Function

End Class
