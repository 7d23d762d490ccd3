' Runs read-only SELECTs against the Customer table and returns either a typed clsDsCustomer
' dataset or a single clsDrCustomer row. Each query lists the same fixed set of columns. The
' parameter-driven methods turn every SqlParameter's name, minus its '@', into a column filter,
' join the filters with AND, and then attach the same parameter objects to the command so the
' values travel as parameters. The "Like" methods compare String values with LIKE and other values
' with =, while GetRecord and GetDataRow always use =. Any failure except a thread abort is
' rethrown as an ApplicationException that names the method and wraps the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

    ''' <summary>
    ''' Builds a filtered query from the given parameters and returns all matching rows in the
    ''' "Customer" table of a new clsDsCustomer. With no parameters, no WHERE clause is added and
    ''' every row in the table is returned.
    ''' </summary>
    Friend Shared Function GetDataSetLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsCustomer
        Try
            Dim astrWheres As New Generic.List(Of String)
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
            ' Each parameter name doubles as the column name, so "@City" filters the [City]
            ' column. A name without a leading '@' is rejected here, before any SQL runs. That
            ' ApplicationException is raised inside the Try, so the catch below wraps it in a
            ' second ApplicationException.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only the runtime type of Value chooses the operator. A String gets LIKE, so the
                ' caller puts any wildcards in the value itself ("Sm%"). Integers, dates, DBNull
                ' and every other type get =. A DBNull value therefore produces "= @Name", which
                ' under SQL Server's default null handling matches no rows.
                If TypeOf spParam.Value Is String Then
                    ' Trim removes '@' from both ends of the name, so "@LastName" becomes
                    ' "[LastName] LIKE @LastName".
                    astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Example: @LastName = "Sm%" and @StoreID = 3 give " WHERE [LastName] LIKE @LastName
            ' AND [StoreID] = @StoreID". Filters appear in the order the parameters were passed.
            If astrWheres.Count > 0 Then strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")

            ' The command runs for at most 15 seconds. Fill opens the connection if it is closed
            ' and closes it again afterwards, so the caller may pass either an open or a closed
            ' connection.
            Using scmdQuery As New SqlCommand(strSQL, scConnection)
                scmdQuery.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached here, so their names must
                ' match the placeholders written into the WHERE clause above.
                scmdQuery.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdQuery)
                    Dim ds As New clsDsCustomer
                    ' The table name "Customer" directs the rows into the dataset's Customer table
                    ' rather than a default-named one.
                    sdaAdapter.Fill(ds, "Customer")
                    Return ds
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended after
            ' the method and table name.
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same filtering as GetDataSetLike, with the rows sorted by strOrderBy. The WHERE clause is
    ''' built first because ORDER BY must come after it in the SQL text.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsCustomer
        Try
            Dim astrWheres As New Generic.List(Of String)
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrWheres.Count > 0 Then strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
            ' strOrderBy is joined into the SQL as text, so only a comma-separated list of plain,
            ' bracketed or dotted column names, each optionally followed by ASC or DESC, is
            ' accepted. For example, "[LastName] DESC, [FirstName]" passes, while "LastName)" or
            ' "Name;" throws. Appending "" turns Nothing into an empty string so that IsMatch gets
            ' a value.
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' The sort text was validated just above and is appended as is, for example " ORDER BY
            ' [LastName] DESC".
            strSQL &= " ORDER BY " & strOrderBy

            Using scmdQuery As New SqlCommand(strSQL, scConnection)
                scmdQuery.CommandTimeout = 15
                scmdQuery.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdQuery)
                    Dim ds As New clsDsCustomer
                    sdaAdapter.Fill(ds, "Customer")
                    Return ds
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fetches the rows whose [ID] equals intID into a new clsDsCustomer. The dataset's Customer
    ''' table holds no rows when nothing matches.
    ''' </summary>
    Friend Shared Function GetDataSet( _
            scConnection As SqlConnection, _
            ByVal intID As Integer) As clsDsCustomer
        Try
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID"
            Using cmdQuery As New SqlCommand(strSQL, scConnection)
                cmdQuery.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmdQuery.Parameters.AddWithValue("@ID", intID)
                Using da As New SqlDataAdapter(cmdQuery)
                    Dim ds As New clsDsCustomer
                    da.Fill(ds, "Customer")
                    Return ds
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, scConnection As SqlConnection, _
            ByVal intID As Integer) As clsDsCustomer
        Try
            ' Same sort check as GetDataSetLikeSort. It runs before the SQL is built, so a
            ' rejected sort order never reaches the server.
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' ORDER BY comes straight after the fixed WHERE [ID] = @ID filter.
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using cmdQuery As New SqlCommand(strSQL, scConnection)
                cmdQuery.CommandTimeout = 15
                cmdQuery.Parameters.AddWithValue("@ID", intID)
                Using da As New SqlDataAdapter(cmdQuery)
                    Dim ds As New clsDsCustomer
                    da.Fill(ds, "Customer")
                    Return ds
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet and returns a dataset, not a row. Its error text names
    ''' GetRecord instead.
    ''' </summary>
    Friend Shared Function GetRecord( _
            scConnection As SqlConnection, _
            ByVal intID As Integer) As clsDsCustomer
        Try
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID"
            Using cmdQuery As New SqlCommand(strSQL, scConnection)
                cmdQuery.CommandTimeout = 15
                cmdQuery.Parameters.AddWithValue("@ID", intID)
                Using da As New SqlDataAdapter(cmdQuery)
                    Dim ds As New clsDsCustomer
                    da.Fill(ds, "Customer")
                    Return ds
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetRecord(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsCustomer
        Try
            Dim astrWheres As New Generic.List(Of String)
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' For example, @AccountNumber = "A100" gives "[AccountNumber] = @AccountNumber".
                astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If astrWheres.Count > 0 Then strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")

            Using scmdQuery As New SqlCommand(strSQL, scConnection)
                scmdQuery.CommandTimeout = 15
                scmdQuery.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdQuery)
                    Dim ds As New clsDsCustomer
                    sdaAdapter.Fill(ds, "Customer")
                    Return ds
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same logic as GetDataSetLike, including LIKE for String values and = for all other types,
    ''' but failures are reported under the GetRecord name.
    ''' </summary>
    Friend Shared Overloads Function GetRecordLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsCustomer
        Try
            Dim astrWheres As New Generic.List(Of String)
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' As in GetDataSetLike, this type check decides between LIKE and =.
                If TypeOf spParam.Value Is String Then
                    astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrWheres.Count > 0 Then strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")

            Using scmdQuery As New SqlCommand(strSQL, scConnection)
                scmdQuery.CommandTimeout = 15
                scmdQuery.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdQuery)
                    Dim ds As New clsDsCustomer
                    sdaAdapter.Fill(ds, "Customer")
                    Return ds
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole Customer table within the given transaction and returns only its first row.
    ''' Without an ORDER BY, which row comes first is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRow( _
            scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDrCustomer
        ' Stays Nothing unless a row is found, so an empty table returns Nothing rather than
        ' raising an error.
        Dim drCustomer As clsDrCustomer = Nothing
        Try
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
            ' The transaction is passed to the command so the read runs inside the caller's
            ' transaction on the same connection.
            Using scmdQuery As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdQuery.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmdQuery)
                    Using dtTable As New clsDtCustomer
                        sdaAdapter.Fill(dtTable)
                        ' The DirectCast relies on clsDtCustomer creating its rows as
                        ' clsDrCustomer. Any rows after the first are dropped.
                        If dtTable.Rows.Count > 0 Then drCustomer = DirectCast(dtTable.Rows(0), clsDrCustomer)
                    End Using
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
        ' Returned after the Try, so this value is either the first row found or Nothing.
        Return drCustomer
    End Function

    ''' <summary>
    ''' Equality-filtered version of the row lookup, run within the given transaction. It returns
    ''' the first matching row, or Nothing when none match. With no parameters, it reads the whole
    ''' table, the same as the overload above.
    ''' </summary>
    Friend Shared Function GetDataRow( _
            scConnection As SqlConnection, stTransaction As SqlTransaction, _
            ParamArray aspParams() As SqlParameter) As clsDrCustomer
        Dim drCustomer As clsDrCustomer = Nothing
        Try
            Dim aastrWheres As New Generic.List(Of String)
            Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Always uses =, as in GetRecord. For example, @ID = 7 gives "[ID] = @ID", which
                ' selects at most the rows with that ID.
                aastrWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If aastrWheres.Count > 0 Then strSQL &= " WHERE " & Join(aastrWheres.ToArray, " AND ")

            Using scmdQuery As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdQuery.CommandTimeout = 15
                ' The placeholders written above are bound here to the caller's parameter objects.
                scmdQuery.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdQuery)
                    Using dtTable As New clsDtCustomer
                        sdaAdapter.Fill(dtTable)
                        ' Only the first matching row is kept. When the filter matches several
                        ' rows, the others are discarded, and their order is not fixed because the
                        ' query has no ORDER BY.
                        If dtTable.Rows.Count > 0 Then drCustomer = DirectCast(dtTable.Rows(0), clsDrCustomer)
                    End Using
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try
        ' This is Nothing when no row matched the filters.
        Return drCustomer
    End Function

End Class
