' Reads rows of the [OrderEntry] table from SQL Server into a new typed data table or typed data
' set, and each shared function builds its own SELECT over the same 23 columns. Filtering comes
' either from one integer bound as @ID against [ID], or from caller-supplied SqlParameter objects
' whose names become column names in an AND-joined WHERE clause. The Like variants use LIKE
' instead of = for string values. Every function that takes an order by string passes it through
' IsSafeOrderBy before appending it after ORDER BY. Each call opens and closes its own connection,
' so calls share no state, and any failure other than a thread abort surfaces as an
' ApplicationException carrying the original exception as InnerException.
Partial Friend NotInheritable Class clsDbOrderEntry


  ' *************************************************************************************************
  ' IsSafeOrderBy(strOrderBy)
  '
  ''' <summary>
  ''' Checks that an order by clause only holds column names, separated by commas, each optionally followed by ASC or DESC.
  ''' </summary>
  ''' <param name="strOrderBy">An order by clause, without the words ""ORDER BY"".</param>
  ''' <returns>Returns True if the clause may be appended to a query.</returns>
  ''' <remarks></remarks>
  ' *************************************************************************************************
  Private Shared Function IsSafeOrderBy(ByVal strOrderBy As String) As Boolean

    ' Regex.IsMatch would throw on a null input, so Nothing is rejected here first and callers
    ' turn the False into their own "Invalid order by clause" exception.
    If strOrderBy Is Nothing Then Return False
    ' Each comma-separated item is an optional qualifier such as "t." or "[t].", then one word of
    ' letters, digits or underscores (brackets optional), then optional ASC or DESC in any case.
    ' For example, "[StoreID] desc, ItemID" and "1 DESC" match, while "Price; DELETE",
    ' "LEN(Description)", "[Full Price]" and an empty or blank string do not, because a semicolon,
    ' parenthesis or space inside a name isn't allowed and at least one name is required.
    Return Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase)

  End Function


  ' *************************************************************************************************
  ' GetDataTableSort(strOrderBy, intID)
  '
  ''' <summary>
  ''' Selects records from table [OrderEntry] into a typed data table.
  ''' </summary>
  ''' <returns>Returns a populated data table</returns>
  ''' <remarks></remarks>
  ' *************************************************************************************************
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtOrderEntry

    ' Stays Nothing until Fill is reached; every failure path below rethrows, so a caller never
    ' receives Nothing from a normal return.
    Dim dt As clsDtOrderEntry = Nothing

    Try

      ' The check sits inside the Try, so this ApplicationException is caught by the general
      ' handler below and rethrown wrapped, giving a message such as
      ' "clsDbOrderEntry.GetDataTable: Error retrieving data from table "OrderEntry": Invalid
      ' order by clause: x".
      If Not IsSafeOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
      End If

      ' Initialise data table
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry] WHERE [ID] = @ID" _
       & " ORDER BY " & strOrderBy


      ' The Using blocks dispose the adapter, command and connection even when Open or Fill
      ' throws; the explicit Close only runs on the success path.
      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          ' Fifteen seconds, half the ADO.NET default of 30; a query that runs longer raises a
          ' SqlException, which the general handler wraps.
          cmSelect.CommandTimeout = 15
          ' AddWithValue infers SqlDbType.Int from the Integer argument, so the ID is sent as a
          ' typed parameter rather than spliced into the SQL text.
          cmSelect.Parameters.AddWithValue("@ID", intID)
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            dt = New clsDtOrderEntry
            ' Fill into a data table adds one row per matching record; if no record has this ID,
            ' the table is returned empty, not Nothing.
            daSelect.Fill(dt)
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Caught separately so a thread abort passes up as itself instead of being wrapped by the
      ' general handler below.
      Throw
    Catch ex As Exception
      ' The original exception is kept as InnerException, and its message is appended so the
      ' wrapped message alone still shows the cause.
      Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return dt

  End Function

  ' *************************************************************************************************
  ' GetDataSet()
  '
  ''' <summary>
  ''' Selects ALL records from table [OrderEntry] into a typed data set.
  ''' </summary>
  ''' <returns>Returns a populated data set</returns>
  ''' <remarks></remarks>
  ' *************************************************************************************************
  Friend Shared Function GetDataSet() As clsDsOrderEntry

    ' No WHERE clause is built in this overload, so the data set receives every row of
    ' [OrderEntry] in whatever order the server returns them.
    Dim ds As clsDsOrderEntry = Nothing

    Try

      ' Initialise data table
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry]"

      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          cmSelect.CommandTimeout = 15
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            ds = New clsDsOrderEntry
            ' Rows go into the table named "OrderEntry" in the typed data set; Fill uses that name
            ' to match an existing table and would create one under that name if none existed.
            daSelect.Fill(ds, "OrderEntry")
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return ds

  End Function


  ' *************************************************************************************************
  ' GetDataSetSort(strOrderBy)
  '
  ''' <summary>
  ''' Selects records from table [OrderEntry] into a typed data set, with the specified order by clause.
  ''' </summary>
  ''' <returns>Returns a populated data set</returns>
  ''' <remarks></remarks>
  ' *************************************************************************************************
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsOrderEntry

    Dim ds As clsDsOrderEntry = Nothing

    Try

      ' Without an ID filter, the validated clause is the only caller text that reaches the SQL,
      ' so this check must stay ahead of the string building below.
      If Not IsSafeOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
      End If

      ' Initialise data table
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry]" _
       & " ORDER BY " & strOrderBy

      ' The same connect, fill and close sequence as the unsorted GetDataSet; only the SQL text
      ' differs by the appended ORDER BY.
      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          cmSelect.CommandTimeout = 15
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            ds = New clsDsOrderEntry
            daSelect.Fill(ds, "OrderEntry")
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Any exception from the order by check, the connection or Fill ends up here, including the
      ' ApplicationException thrown by the validation above, which gets wrapped a second time.
      Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return ds

  End Function


  ' *************************************************************************************************
  ' GetDataSet(aspParams)
  '
  ''' <summary>
  ''' Selects records from table [OrderEntry] into a typed data set.
  ''' </summary>
  ''' <param name="aspParams">An array of SqlParameter objects.</param>
  ''' <returns>Returns a populated data set</returns>
  ''' <remarks></remarks>
  ' *************************************************************************************************
  Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderEntry

    ' Stays Nothing until Fill runs; on success it always holds a new data set, possibly with an
    ' empty "OrderEntry" table.
    Dim ds As clsDsOrderEntry = Nothing

    Try
      ' Initialise data table
      Dim oclPredicate As New List(Of String)
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry]"

      ' Each parameter name doubles as a column name, so "@StoreID" becomes the predicate
      ' "[StoreID] = @StoreID". Only the leading '@' is checked, and a name that isn't a column of
      ' [OrderEntry] fails on the server, not here.
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim removes '@' from both ends, so "@ItemID" yields "ItemID" for the bracketed column
        ' while the untrimmed name stays as the bound placeholder.
        oclPredicate.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' Calling with no parameters leaves the list empty, so no WHERE is added and every row is
      ' returned. For example, two parameters @StoreID and @OrderID yield " WHERE [StoreID] =
      ' @StoreID AND [OrderID] = @OrderID".
      If oclPredicate.Count > 0 Then
        strSelect &= " WHERE " & Join(oclPredicate.ToArray, " AND ")
      End If

      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          cmSelect.CommandTimeout = 15
          ' The same parameter objects whose names built the predicates are attached here, so each
          ' placeholder in the WHERE clause finds its value. A value of DBNull would compare with
          ' =, which matches no NULL column values in SQL Server's default settings.
          cmSelect.Parameters.AddRange(aspParams)
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            ds = New clsDsOrderEntry
            daSelect.Fill(ds, "OrderEntry")
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The message reports GetDataSet for every overload that uses this text, so the
      ' InnerException is the reliable guide to which step failed.
      Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return ds

  End Function


  ' *************************************************************************************************
  ' GetDataSetSort(strOrderBy, aspParams)
  '
  ''' <summary>
  ''' Selects records from table [OrderEntry] into a typed data set, with the specified order by clause.
  ''' </summary>
  ''' <param name="strOrderBy">A valid SQL order by clause, without the words ""ORDER BY"".</param>
  ''' <param name="aspParams">An array of SqlParameter objects.</param>
  ''' <returns>Returns a populated data set</returns>
  ''' <remarks></remarks>
  ' *************************************************************************************************
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderEntry

    Dim ds As clsDsOrderEntry = Nothing

    Try
      ' The sort clause is validated before any parameter is inspected, so a bad clause is
      ' reported even when a parameter name is also wrong.
      If Not IsSafeOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
      End If

      ' Initialise data table
      Dim oclPredicate As New List(Of String)
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry]"

      ' The same name-to-column mapping as the unsorted GetDataSet: every parameter becomes an
      ' equality test, and all tests must hold for a row to be returned.
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        oclPredicate.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' With no parameters this yields "... FROM [OrderEntry] ORDER BY x", so the sort also works
      ' as an unfiltered, ordered read of the whole table.
      If oclPredicate.Count > 0 Then
        strSelect &= " WHERE " & Join(oclPredicate.ToArray, " AND ")
      End If
      ' Appended only after the WHERE clause has been added, because SQL requires ORDER BY to come
      ' after WHERE; moving this line above would produce invalid SQL whenever parameters are
      ' given.
      strSelect &= " ORDER BY " & strOrderBy

      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          cmSelect.CommandTimeout = 15
          ' AddRange attaches the caller's SqlParameter objects themselves, so their names, types
          ' and values are used as supplied.
          cmSelect.Parameters.AddRange(aspParams)
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            ds = New clsDsOrderEntry
            daSelect.Fill(ds, "OrderEntry")
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return ds

  End Function


  ' *************************************************************************************************
  ' GetDataSetLike(aspParams)
  '
  ''' <summary>
  ''' Selects records from table [OrderEntry] into a typed data set.
  ''' </summary>
  ''' <param name="aspParams">An array of SqlParameter objects.</param>
  ''' <returns>Returns a populated data set</returns>
  ''' <remarks>Applies the SQL 'LIKE' operator to string comparisons.</remarks>
  ' *************************************************************************************************
  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderEntry

    ' Stays Nothing until Fill runs; all exceptions below are rethrown, so a normal return always
    ' carries a filled data set.
    Dim ds As clsDsOrderEntry = Nothing

    Try
      ' Initialise data table
      Dim oclPredicate As New List(Of String)
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry]"

      ' Parameters are mapped to columns as in GetDataSet, but the operator now depends on the
      ' runtime type of each value.
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Only a value of type String selects LIKE; Nothing, DBNull and any non-string value such
        ' as an Integer use =. The wildcards come from the caller's value, so a value of "ABC%"
        ' returns descriptions starting with ABC, while "ABC" with no wildcard behaves much like
        ' an equality test.
        If TypeOf spParam.Value Is String Then
          oclPredicate.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          oclPredicate.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      ' Predicates of both kinds are AND-joined, for example " WHERE [Description] LIKE
      ' @Description AND [StoreID] = @StoreID".
      If oclPredicate.Count > 0 Then
        strSelect &= " WHERE " & Join(oclPredicate.ToArray, " AND ")
      End If

      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          cmSelect.CommandTimeout = 15
          ' Values reach the server as parameters, so any % or _ inside a string value acts as a
          ' LIKE wildcard rather than as literal text.
          cmSelect.Parameters.AddRange(aspParams)
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            ds = New clsDsOrderEntry
            daSelect.Fill(ds, "OrderEntry")
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return ds

  End Function


  ' *************************************************************************************************
  ' GetDataSetLikeSort(strOrderBy, aspParams)
  '
  ''' <summary>
  ''' Selects records from table [OrderEntry] into a typed data set, with the specified order by clause.
  ''' </summary>
  ''' <param name="strOrderBy">A valid SQL order by clause, without the words ""ORDER BY"".</param>
  ''' <param name="aspParams">An array of SqlParameter objects.</param>
  ''' <returns>Returns a populated data set</returns>
  ''' <remarks>Applies the SQL 'LIKE' operator to string comparisons.</remarks>
  ' *************************************************************************************************
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderEntry

    Dim ds As clsDsOrderEntry = Nothing

    Try
      ' Validated first, as in the other sort variants, so nothing is queried when the clause is
      ' rejected.
      If Not IsSafeOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
      End If

      ' Initialise data table
      Dim oclPredicate As New List(Of String)
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry]"

      ' Builds one predicate per parameter, choosing LIKE for string values and = for all others,
      ' exactly as GetDataSetLike does.
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The test looks at Value at call time, so the same column can be matched by pattern in
        ' one call and exactly in another, depending on whether a String or some other type is
        ' supplied.
        If TypeOf spParam.Value Is String Then
          oclPredicate.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          oclPredicate.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If oclPredicate.Count > 0 Then
        strSelect &= " WHERE " & Join(oclPredicate.ToArray, " AND ")
      End If
      ' Appended after the optional WHERE clause, which the SQL grammar requires; with no
      ' parameters the result is a sorted read of every row.
      strSelect &= " ORDER BY " & strOrderBy

      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          cmSelect.CommandTimeout = 15
          ' Parameters are bound only after the full SQL text is built, and their names must match
          ' the placeholders written into the predicates above.
          cmSelect.Parameters.AddRange(aspParams)
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            ds = New clsDsOrderEntry
            daSelect.Fill(ds, "OrderEntry")
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return ds

  End Function


  ' *************************************************************************************************
  ' GetDataSet(intID)
  '
  ''' <summary>
  ''' Selects records from table [OrderEntry] into a typed data set.
  ''' </summary>
  ''' <param name="intID">[ID] [int] NOT NULL,</param>
  ''' <returns>Returns a populated data set</returns>
  ''' <remarks></remarks>
  ' *************************************************************************************************
  Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsOrderEntry

    ' Stays Nothing until Fill runs; a missing ID produces an empty "OrderEntry" table, not a
    ' Nothing result.
    Dim ds As clsDsOrderEntry = Nothing

    Try
      ' Initialise data table
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry] WHERE [ID] = @ID"

      ' The same query and parameter binding as GetRecord(intID); only the overload signature and
      ' the function name in the error message differ.
      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          cmSelect.CommandTimeout = 15
          ' Bound as an Int parameter, so an ID such as 0 or a negative number is sent as given
          ' and simply matches nothing if no such row exists.
          cmSelect.Parameters.AddWithValue("@ID", intID)
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            ds = New clsDsOrderEntry
            daSelect.Fill(ds, "OrderEntry")
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return ds

  End Function


  ' *************************************************************************************************
  ' GetDataSetSort(strOrderBy, intID)
  '
  ''' <summary>
  ''' Selects records from table [OrderEntry] into a typed data set, with the specified order by clause.
  ''' </summary>
  ''' <param name="strOrderBy">A valid SQL order by clause, without the words ""ORDER BY"".</param>
  ''' <param name="intID">[ID] [int] NOT NULL,</param>
  ''' <returns>Returns a populated data set</returns>
  ''' <remarks></remarks>
  ' *************************************************************************************************
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsOrderEntry

    Dim ds As clsDsOrderEntry = Nothing

    Try
      ' The ID filter is fixed text and bound separately, so the order by string is the only
      ' caller text that reaches the SQL.
      If Not IsSafeOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
      End If

      ' Initialise data table
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry] WHERE [ID] = @ID" _
       & " ORDER BY " & strOrderBy

      ' The sort applies to whatever rows carry this ID; when only one row matches, the ORDER BY
      ' has no visible effect.
      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          cmSelect.CommandTimeout = 15
          cmSelect.Parameters.AddWithValue("@ID", intID)
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            ds = New clsDsOrderEntry
            daSelect.Fill(ds, "OrderEntry")
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The validation failure and any database error both arrive here and are wrapped with the
      ' GetDataSet prefix.
      Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return ds

  End Function


  ' *************************************************************************************************
  ' GetRecord(intID)
  '
  ''' <summary>
  ''' Selects a single record from the table [OrderEntry] by primary key, into a typed data set.
  ''' </summary>
  ''' <param name="intID">[ID] [int] NOT NULL,</param>
  ''' <returns>Returns a data set.</returns>
  ''' <remarks></remarks>
  ' *************************************************************************************************
  Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsOrderEntry

    ' Returns a data set rather than a single row; a missing ID leaves the "OrderEntry" table
    ' empty, so callers must check its row count.
    Dim ds As clsDsOrderEntry = Nothing

    Try
      ' Initialise data table
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry] WHERE [ID] = @ID"

      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          cmSelect.CommandTimeout = 15
          ' Matching on [ID] alone, the table will contain zero or one row only if [ID] is unique
          ' in [OrderEntry], which this code does not itself check.
          cmSelect.Parameters.AddWithValue("@ID", intID)
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            ds = New clsDsOrderEntry
            daSelect.Fill(ds, "OrderEntry")
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Prefixed with GetRecord, so errors from this overload can be told apart from those of
      ' GetDataSet(intID), which runs the same query.
      Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return ds

  End Function


  ' *************************************************************************************************
  ' GetRecord(aspParams)
  '
  ''' <summary>
  ''' Selects a single record from the table [OrderEntry] into a typed data set.
  ''' </summary>
  ''' <param name="aspParams">An array of SqlParameter objects.</param>
  ''' <returns>Returns a data set.</returns>
  ''' <remarks>This function returns a dataset, as more thank one matching records may be returned.</remarks>
  ' *************************************************************************************************
  Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderEntry

    ' Stays Nothing until Fill runs; any number of matching rows, including none, ends up in the
    ' returned data set.
    Dim ds As clsDsOrderEntry = Nothing

    Try
      ' Initialise data table
      Dim oclPredicate As New List(Of String)
      Dim strSelect As String = "SELECT " _
       & "[Cost], " _
       & "[StoreID], " _
       & "[ID], " _
       & "[OrderID], " _
       & "[ItemID], " _
       & "[FullPrice], " _
       & "[PriceSource], " _
       & "[Price], " _
       & "[QuantityOnOrder], " _
       & "[SalesRepID], " _
       & "[Taxable], " _
       & "[DetailID], " _
       & "[Description], " _
       & "[QuantityRTD], " _
       & "[LastUpdated], " _
       & "[Comment], " _
       & "[DBTimeStamp], " _
       & "[DiscountReasonCodeID], " _
       & "[ReturnReasonCodeID], " _
       & "[TaxChangeReasonCodeID], " _
       & "[TransactionTime], " _
       & "[IsAddMoney], " _
       & "[VoucherID] " _
       & "FROM [OrderEntry]"

      ' Builds the same AND-joined equality filter as GetDataSet(aspParams), so despite the name
      ' this can return many rows, or every row when called with no parameters.
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        oclPredicate.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' Predicates are joined only when at least one parameter was given, which avoids an empty "
      ' WHERE " that the server would reject.
      If oclPredicate.Count > 0 Then
        strSelect &= " WHERE " & Join(oclPredicate.ToArray, " AND ")
      End If

      Using cnSelect As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        cnSelect.Open()
        Using cmSelect As New SqlClient.SqlCommand(strSelect, cnSelect)
          cmSelect.CommandTimeout = 15
          ' Parameters are attached after the SQL text is fixed; each name used in a predicate
          ' must belong to one of these objects for the placeholder to resolve.
          cmSelect.Parameters.AddRange(aspParams)
          Using daSelect As New SqlClient.SqlDataAdapter(cmSelect)
            ds = New clsDsOrderEntry
            daSelect.Fill(ds, "OrderEntry")
          End Using
        End Using
        cnSelect.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The wrapped message uses the GetRecord prefix, and the server's own error text is kept
      ' both in this message and in InnerException.
      Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
    End Try

    Return ds

  End Function


End Class
