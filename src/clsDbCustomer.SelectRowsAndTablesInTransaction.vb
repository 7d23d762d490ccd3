' Reads rows of the Customer table over a connection and transaction the caller supplies, and
' returns either one typed row or a typed table. Each reader starts from the same fixed column
' list. Some readers add a WHERE clause built from the names of the SqlParameters passed in, and
' some add an ORDER BY that ValidatedCustomerOrderBy has checked first. A SqlDataAdapter then
' fills a clsDtCustomer, with a 15-second timeout. Any failure other than a thread abort reaches
' the caller as an ApplicationException that wraps the original error.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbCustomer

  ''' <summary>
  ''' Returns the first Customer row matching every parameter, or Nothing if none match. String
  ''' values are matched with LIKE and all other values with equality.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomer.clsDrCustomer

    ' Starts as Nothing and stays Nothing unless the fill below produces at least one row.
    Dim drRow As clsDbCustomer.clsDrCustomer = Nothing

    Try
      ' Collects one condition per parameter; these are joined into a single WHERE clause after
      ' the loop.
      Dim list As New List(Of String)
      Dim strQuery As String

      ' Every reader in this class repeats this column list, so adding or removing a column means
      ' editing each copy. Fill maps result columns into clsDtCustomer by name.
      strQuery = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

      ' Each parameter name doubles as a column name. If the ParamArray is empty, the loop does
      ' nothing, no WHERE is added, and the first row of the whole table is returned.
      For Each colParam As SqlParameter In aspParams
        ' This check is inside the Try, so the caller sees its exception wrapped a second time by
        ' the general handler below.
        If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
        ' The value's runtime type picks the operator. A String means LIKE, so wildcards must be
        ' in the value itself: "Lon%" matches "London", while "Lon" matches only "Lon".
        If TypeOf colParam.Value Is String Then
          ' Trim strips '@' from both ends of the name, so "@City" becomes "[City] LIKE @City".
          ' The text stays bound to the parameter and is never spliced into the SQL.
          list.Add("[" & colParam.ParameterName.Trim("@"c) & "] LIKE " & colParam.ParameterName)
        Else
          ' Numbers, dates, booleans and other non-string values need an exact match.
          list.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
        End If
      Next
      ' Two parameters, @City "Lon%" and @StoreID 3, give " WHERE [City] LIKE @City AND [StoreID]
      ' = @StoreID". Every condition must hold for a row to match.
      If list.Count > 0 Then strQuery &= " WHERE " & Join(list.ToArray, " AND ")

      ' The transaction is passed because a SqlCommand run on a connection with a pending local
      ' transaction must be enlisted in that transaction. This lets the read see the caller's
      ' uncommitted changes.
      Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
        ' The timeout is in seconds. A query that runs longer throws, and the error comes back
        ' wrapped by the handler below.
        scCommand.CommandTimeout = 15
        ' The same parameter objects whose names produced the WHERE text are attached here, so
        ' each placeholder has exactly one matching value.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDbCustomer.clsDtCustomer
            ' Fill runs the query and adds one row per result record. The table's column
            ' definitions decide how values are typed.
            sdaAdapter.Fill(dtTable)
            ' There is no ORDER BY, so when several rows match, the server decides which one comes
            ' first. The DirectCast works only if clsDtCustomer creates its rows as clsDrCustomer.
            If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDbCustomer.clsDrCustomer)
          End Using
        End Using
      End Using

    Catch exError As Threading.ThreadAbortException
      ' A thread abort is rethrown unchanged so that the general handler does not wrap it.
      Throw
    Catch exError As Exception
      ' Every other error, including the '@' check above, becomes an ApplicationException. The
      ' original is kept as InnerException and its message is added to the text.
      Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & exError.Message, exError)
    End Try

    ' Returns the row that was read, or Nothing if no row matched.
    Return drRow

  End Function

  ''' <summary>
  ''' Looks up a single customer by its ID column and returns Nothing if the ID is not present.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbCustomer.clsDrCustomer

    Dim drRow As clsDbCustomer.clsDrCustomer = Nothing

    Try
      Dim strQuery As String

      strQuery = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int
        ' parameter.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDbCustomer.clsDtCustomer
            sdaAdapter.Fill(dtTable)
            ' The returned row still belongs to the table this Using block disposes. The caller
            ' receives it detached from any adapter.
            If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDbCustomer.clsDrCustomer)
          End Using
        End Using
      End Using

    Catch exError As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & exError.Message, exError)
    End Try

    ' Returns the row that was read, or Nothing if no row had this ID.
    Return drRow

  End Function

  ''' <summary>
  ''' Returns every Customer row in the order the server produces them, with no filter and no sort.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbCustomer.clsDtCustomer

    Try
      Dim dtTable As clsDbCustomer.clsDtCustomer
      Dim strQuery As String

      strQuery = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

      Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          ' The table is created outside any Using, unlike in the single-row readers, because it
          ' is the return value. Ownership and disposal pass to the caller.
          dtTable = New clsDbCustomer.clsDtCustomer
          sdaAdapter.Fill(dtTable)
        End Using
      End Using

      ' If the table is empty, an empty clsDtCustomer comes back, not Nothing.
      Return dtTable

    Catch exError As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Returns every Customer row, sorted by caller-supplied text that must pass
  ''' ValidatedCustomerOrderBy.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbCustomer.clsDtCustomer

    Try
      Dim dtTable As clsDbCustomer.clsDtCustomer
      Dim strQuery As String

      ' The sort text is checked while the query string is built, inside the Try. A rejected sort
      ' text therefore reaches the caller wrapped in a second ApplicationException, and no query
      ' is ever sent.
      strQuery = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] ORDER BY " & ValidatedCustomerOrderBy(strOrderBy)

      Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dtTable = New clsDbCustomer.clsDtCustomer
          sdaAdapter.Fill(dtTable)
        End Using
      End Using

      ' Returns the filled table; the caller owns it.
      Return dtTable

    Catch exError As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Returns all Customer rows that exactly match every supplied parameter. String values are
  ''' compared with "=" here, not LIKE.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomer.clsDtCustomer

    Try
      Dim dtTable As clsDbCustomer.clsDtCustomer
      Dim list As New List(Of String)
      Dim strQuery As String

      strQuery = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

      For Each colParam As SqlParameter In aspParams
        If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
        ' Every value, strings included, is compared with "=", so "Lon%" matches only the literal
        ' text "Lon%". GetDataTableLike is the variant that treats strings as patterns.
        list.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
      Next
      ' With no parameters the WHERE clause is left off, and the method returns the whole table
      ' just as the parameterless overload does.
      If list.Count > 0 Then strQuery &= " WHERE " & Join(list.ToArray, " AND ")

      Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        ' The parameter objects whose names formed the WHERE text are bound to the command here.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dtTable = New clsDbCustomer.clsDtCustomer
          sdaAdapter.Fill(dtTable)
        End Using
      End Using

      ' Returns the filled table; it may be empty.
      Return dtTable

    Catch exError As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Exact-match filtering combined with a checked sort. The WHERE clause is built from parameter
  ''' names and the sort text is appended afterwards.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomer.clsDtCustomer

    Try
      Dim dtTable As clsDbCustomer.clsDtCustomer
      Dim list As New List(Of String)
      Dim strQuery As String

      strQuery = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

      For Each colParam As SqlParameter In aspParams
        If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
        ' Like GetDataTable, this compares every parameter with "=", whatever the value's type.
        list.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
      Next
      If list.Count > 0 Then strQuery &= " WHERE " & Join(list.ToArray, " AND ")

      ' ORDER BY has to follow WHERE in SQL, so it is appended only after the optional filter. An
      ' invalid sort text throws here, before the command is created.
      strQuery &= " ORDER BY " & ValidatedCustomerOrderBy(strOrderBy)
      Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dtTable = New clsDbCustomer.clsDtCustomer
          sdaAdapter.Fill(dtTable)
        End Using
      End Using

      ' Returns the filtered and sorted table, owned by the caller.
      Return dtTable

    Catch exError As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' The table form of GetDataRowLike: it returns every matching row instead of only the first.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomer.clsDtCustomer

    Try
      Dim dtTable As clsDbCustomer.clsDtCustomer
      Dim list As New List(Of String)
      Dim strQuery As String

      strQuery = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

      For Each colParam As SqlParameter In aspParams
        If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
        ' A String value turns the condition into a LIKE pattern, for example "%son" matching
        ' "Johnson". Any other type falls back to equality.
        If TypeOf colParam.Value Is String Then
          list.Add("[" & colParam.ParameterName.Trim("@"c) & "] LIKE " & colParam.ParameterName)
        Else
          list.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
        End If
      Next
      ' Conditions are joined with AND. With no parameters there is no WHERE, and every row is
      ' returned.
      If list.Count > 0 Then strQuery &= " WHERE " & Join(list.ToArray, " AND ")

      Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dtTable = New clsDbCustomer.clsDtCustomer
          sdaAdapter.Fill(dtTable)
        End Using
      End Using

      ' Returns all rows that matched, in the order the server chose.
      Return dtTable

    Catch exError As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Pattern-matching filter plus a checked sort. It builds the same conditions as
  ''' GetDataTableLike, then appends the validated ORDER BY.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomer.clsDtCustomer

    Try
      Dim dtTable As clsDbCustomer.clsDtCustomer
      Dim list As New List(Of String)
      Dim strQuery As String

      strQuery = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

      For Each colParam As SqlParameter In aspParams
        If Not colParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & colParam.ParameterName)
        If TypeOf colParam.Value Is String Then
          list.Add("[" & colParam.ParameterName.Trim("@"c) & "] LIKE " & colParam.ParameterName)
        Else
          list.Add("[" & colParam.ParameterName.Trim("@"c) & "] = " & colParam.ParameterName)
        End If
      Next
      ' The WHERE clause must be complete before the ORDER BY is added below, because the string
      ' is built left to right.
      If list.Count > 0 Then strQuery &= " WHERE " & Join(list.ToArray, " AND ")

      ' The sort text goes through ValidatedCustomerOrderBy. It is spliced into the SQL unchanged,
      ' because a sort expression cannot be sent as a parameter.
      strQuery &= " ORDER BY " & ValidatedCustomerOrderBy(strOrderBy)
      Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dtTable = New clsDbCustomer.clsDtCustomer
          sdaAdapter.Fill(dtTable)
        End Using
      End Using

      ' Returns the filtered and sorted table, owned by the caller.
      Return dtTable

    Catch exError As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' The table form of GetDataRow. It returns a clsDtCustomer holding whatever rows have this ID,
  ''' so an unknown ID gives an empty table instead of Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbCustomer.clsDtCustomer

    Try
      Dim dtTable As clsDbCustomer.clsDtCustomer
      Dim strQuery As String

      strQuery = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strQuery, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        ' The ID is bound as a typed parameter and never concatenated into the query text.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dtTable = New clsDbCustomer.clsDtCustomer
          sdaAdapter.Fill(dtTable)
        End Using
      End Using

      ' Returns the filled table. The caller reads it through its rows and must dispose it.
      Return dtTable

    Catch exError As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Checks a caller-supplied sort text before it is spliced into ORDER BY, because a sort
  ''' expression cannot be sent as a SqlParameter. Only a comma-separated list of plain,
  ''' bracketed or dotted column names, each optionally followed by ASC or DESC, passes, so
  ''' "[LastName] DESC, [FirstName]" is accepted while anything else is refused.
  ''' </summary>
  Private Shared Function ValidatedCustomerOrderBy(ByVal strOrderBy As String) As String

    ' A name is either a bracketed name, which may contain word characters, spaces and dots (as in
    ' "[Last Name]"), or a bare run of word characters such as LastName.
    Dim strName As String = "(?:\[[\w\s\.]*\]|\w+)"
    ' An item is one name or several joined by dots, such as "c.[LastName]", optionally followed
    ' by whitespace and ASC or DESC.
    Dim strItem As String = strName & "(?:\." & strName & ")*(?:\s+(?:ASC|DESC))?"
    ' Anchoring with ^ and $ forces the whole text to match, so characters outside the pattern,
    ' such as parentheses, quotes or semicolons, make the check fail. For example, "LEN(LastName)"
    ' is refused. IgnoreCase accepts "desc" as well as "DESC". Nothing is refused, and the message
    ' shows the rejected text.
    If strOrderBy Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:" & strItem & "(?:\s*,\s*" & strItem & ")*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
    ' The text that passed is returned unchanged, keeping the caller's spacing and case.
    Return strOrderBy

  End Function

End Class
