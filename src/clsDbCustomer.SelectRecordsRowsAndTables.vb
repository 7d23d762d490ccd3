' Reads rows of the Customer table from SQL Server into the typed customer DataSet, DataTable and
' DataRow classes. Every query sends the same fixed column list. The filtered variants turn each
' SqlParameter name into a column predicate, join the predicates with AND, and then attach those
' same parameter objects so the values travel as parameters rather than as SQL text. GetRecord and
' GetRecordLike open their own connection from Settings.RmsConnectionString and return a dataset;
' the other methods run on a connection the caller passes in and return either the first matching
' row or a whole table. Every failure except a thread abort comes back as an ApplicationException
' that wraps the original exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

#Region "Filtered Select Methods"

    ''' <summary>
    ''' Returns a new dataset holding the Customer rows whose columns equal the given parameter
    ''' values, using a connection opened and closed inside this call. Each parameter's name, minus
    ''' its '@', must be a Customer column name. With no parameters the query has no WHERE clause
    ''' and the whole table is loaded.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
        ' Assigned only just before the Fill call. If anything earlier fails, the method throws
        ' instead of reaching the Return, so the Return never sees an unset variable.
        Dim dsCustomer As clsDsCustomer

        Try
            Dim lstSqlWhere As New List(Of String)

            ' This column list is repeated in every query in this file. The typed table that
            ' receives the rows gets these columns, so editing one copy changes the result shape
            ' for that method only.
            Dim strSqlSelect As String = "SELECT " & _
                                            "[AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                                            "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                                            "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
                                            "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], " & _
                                            "[LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], " & _
                                            "[LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], " & _
                                            "[Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
                                            "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], " & _
                                            "[PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
                                            "[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " & _
                                            "[Vouchers], [ValneVikRecordID] " & _
                                        "FROM [Customer]"

            ' Builds one equality predicate per parameter, in array order. For example, a
            ' parameter named "@AccountNumber" yields "[AccountNumber] = @AccountNumber", and two
            ' parameters yield "[A] = @A AND [B] = @B".
            For Each sp As SqlParameter In aspParams
                ' This throw is inside the Try, so the generic handler below catches it and
                ' rethrows it wrapped. The caller sees the "clsDbCustomer.GetRecord: Error
                ' retrieving data..." prefix in front of this text.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Trim removes '@' characters from both ends of the name, so "@City" becomes the
                ' column reference [City]. The parameter placeholder itself keeps its '@'.
                lstSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp

            ' With an empty parameter array the list stays empty. No WHERE clause is added, and
            ' every row of Customer is returned.
            If lstSqlWhere.Count > 0 Then
                strSqlSelect &= " WHERE " & Join(lstSqlWhere.ToArray, " AND ")
            End If

            ' The connection comes from the shared setting and belongs only to this call. The
            ' Using block disposes it even if Open, Fill or the WHERE building fails.
            Using scMyConnection As New SqlConnection(Settings.RmsConnectionString)
                scMyConnection.Open()
                Using scCommand As New SqlCommand(strSqlSelect, scMyConnection)
                    ' Allows 15 seconds for the command to run. A slower query raises an
                    ' SqlException, which the handler below wraps.
                    scCommand.CommandTimeout = 15

                    ' The parameter objects that named the columns now supply the values, so names
                    ' and values cannot fall out of step. ADO.NET rejects a SqlParameter that
                    ' already belongs to another command's collection, so callers need to build
                    ' new parameter objects for each call.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dsCustomer = New clsDsCustomer
                        ' Rows go into the dataset table named "Customer". Fill creates that table
                        ' if the dataset lacks it, and otherwise adds the rows to the existing
                        ' one.
                        sdaAdapter.Fill(dsCustomer, "Customer")
                    End Using
                End Using
                ' Closes the connection on the normal path. On an exception, disposal at End Using
                ' closes it instead.
                scMyConnection.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Rethrows thread aborts unchanged so they are not wrapped as data errors. This clause
            ' has to stay ahead of the general Exception clause, which would otherwise catch them
            ' first.
            Throw
        Catch ex As Exception
            ' Wraps every other failure, including SQL errors, timeouts and the '@' check above.
            ' The original exception is kept as InnerException, and its message is copied into the
            ' new text.
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        ' Reached only after Fill has run. An empty match returns a dataset with no Customer rows,
        ' not Nothing.
        Return dsCustomer
    End Function

    Friend Overloads Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
        Dim dsCustomer As clsDsCustomer

        Try
            Dim lstSqlWhere As New List(Of String)

            Dim strSqlSelect As String = "SELECT " & _
                                            "[AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                                            "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                                            "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
                                            "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], " & _
                                            "[LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], " & _
                                            "[LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], " & _
                                            "[Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
                                            "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], " & _
                                            "[PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
                                            "[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " & _
                                            "[Vouchers], [ValneVikRecordID] " & _
                                        "FROM [Customer]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The operator is chosen from the runtime type of the value. Nothing and
                ' DBNull.Value are not Strings, so those parameters fall through to "=". A string
                ' value with no wildcards behaves much like equality under LIKE.
                If TypeOf sp.Value Is String Then
                    ' Produces, for example, "[LastName] LIKE @LastName". The column can still be
                    ' non-text, as long as SQL Server can apply LIKE to it.
                    lstSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Numbers, dates, booleans and other non-string values keep an exact equality
                    ' match.
                    lstSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp

            If lstSqlWhere.Count > 0 Then
                strSqlSelect &= " WHERE " & Join(lstSqlWhere.ToArray, " AND ")
            End If

            Using scMyConnection As New SqlConnection(Settings.RmsConnectionString)
                scMyConnection.Open()
                Using scCommand As New SqlCommand(strSqlSelect, scMyConnection)
                    scCommand.CommandTimeout = 15

                    ' The same parameter objects supply the values for both the LIKE and the "="
                    ' predicates.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dsCustomer = New clsDsCustomer
                        sdaAdapter.Fill(dsCustomer, "Customer")
                    End Using
                End Using
                scMyConnection.Close()
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Uses the same message prefix as GetRecord, so callers see "clsDbCustomer.GetRecord"
            ' for failures in either method.
            Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dsCustomer
    End Function

    ''' <summary>
    ''' Returns the first row of an unfiltered Customer query, or Nothing when the table is empty.
    ''' The query has no ORDER BY, so SQL Server decides which row comes first. The caller owns the
    ''' connection; SqlDataAdapter.Fill opens a closed connection and closes it again afterwards,
    ''' and leaves an open one open.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrCustomer
        Dim drReturn As clsDrCustomer = Nothing

        Try
            Dim strSql As String = "SELECT " & _
                                        "[AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                                        "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                                        "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
                                        "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], " & _
                                        "[LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], " & _
                                        "[LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], " & _
                                        "[Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
                                        "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], " & _
                                        "[PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
                                        "[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " & _
                                        "[Vouchers], [ValneVikRecordID] " & _
                                    "FROM [Customer]"

            ' Runs on the caller's connection. Closing or disposing that connection is left to the
            ' caller.
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapater As New SqlDataAdapter(scCommand)
                    ' The typed table is disposed when this block ends. The row handed back still
                    ' belongs to that table.
                    Using dtCustomer As New clsDtCustomer
                        sdaAdapater.Fill(dtCustomer)
                        ' The cast depends on clsDtCustomer creating rows of type clsDrCustomer; a
                        ' different row type would throw InvalidCastException, which the handler
                        ' wraps. All rows after the first are discarded.
                        If dtCustomer.Rows.Count > 0 Then drReturn = DirectCast(dtCustomer.Rows(0), clsDrCustomer)
                    End Using
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Returns the first Customer row whose columns equal the given parameter values, or Nothing
    ''' when none match. The WHERE clause is built exactly as in GetRecord. With no parameters this
    ''' behaves like the overload above.
    ''' </summary>
    Friend Shared Function GetDataRow _
                                            (ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) As clsDrCustomer
        Dim drReturn As clsDrCustomer = Nothing

        Try
            Dim lstSqlWhere As New List(Of String)

            Dim strSql As String = "SELECT " & _
                                        "[AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                                        "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                                        "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
                                        "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], " & _
                                        "[LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], " & _
                                        "[LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], " & _
                                        "[Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
                                        "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], " & _
                                        "[PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
                                        "[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " & _
                                        "[Vouchers], [ValneVikRecordID] " & _
                                    "FROM [Customer]"

            For Each sp As SqlParameter In aspParams
                ' Caught and wrapped by this method's handler, with the "clsDbCustomer.GetDataRow"
                ' prefix.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp

            If lstSqlWhere.Count > 0 Then
                ' An empty parameter array leaves the query unfiltered.
                strSql &= " WHERE " & Join(lstSqlWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                ' Binds the values for the predicates built above. The same rule applies: each
                ' parameter object can belong to only one command's collection.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapater As New SqlDataAdapter(scCommand)
                    Using dtCustomer As New clsDtCustomer
                        sdaAdapater.Fill(dtCustomer)
                        ' When several rows match, only the first is returned, and with no ORDER
                        ' BY that choice is up to the server. Pass enough parameters, such as
                        ' "@ID", to make the match unique when a particular row is needed.
                        If dtCustomer.Rows.Count > 0 Then drReturn = DirectCast(dtCustomer.Rows(0), clsDrCustomer)
                    End Using
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' A single-row version of GetRecordLike on a caller-supplied connection. String-valued
    ''' parameters use LIKE, all others use "=", and the method returns the first matching row or
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
  ByVal ParamArray aspParams() As SqlParameter) As clsDrCustomer
        Dim drReturn As clsDrCustomer = Nothing

        Try
            Dim lstSqlWhere As New List(Of String)

            Dim strSql As String = "SELECT " & _
                                        "[AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                                        "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                                        "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
                                        "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], " & _
                                        "[LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], " & _
                                        "[LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], " & _
                                        "[Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
                                        "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], " & _
                                        "[PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
                                        "[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " & _
                                        "[Vouchers], [ValneVikRecordID] " & _
                                    "FROM [Customer]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Nothing and DBNull values are not Strings, so those parameters are matched with
                ' "=".
                If TypeOf sp.Value Is String Then
                    ' For example, "@Company" with the value "%Supply%" yields "[Company] LIKE
                    ' @Company".
                    lstSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp

            If lstSqlWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstSqlWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtCustomer As New clsDtCustomer
                        sdaAdapter.Fill(dtCustomer)
                        ' A wildcard pattern can easily match many customers, but only the first
                        ' row in server order comes back.
                        If dtCustomer.Rows.Count > 0 Then drReturn = DirectCast(dtCustomer.Rows(0), clsDrCustomer)
                    End Using
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures are reported with the "clsDbCustomer.GetDataRow" prefix, the same as the
            ' plain overloads.
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function

#End Region

#Region "Selection Based on Primary Key"

    ''' <summary>
    ''' Looks up one customer by its ID column. Returns the matching row, or Nothing when no row has
    ''' that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrCustomer
        Dim drReturn As clsDrCustomer = Nothing

        Try
            ' The filter is fixed in the SQL text, and only its value is passed as the parameter
            ' added below.
            Dim strSql As String = "SELECT " & _
                                        "[AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                                        "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                                        "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
                                        "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], " & _
                                        "[LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], " & _
                                        "[LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], " & _
                                        "[Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
                                        "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], " & _
                                        "[PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
                                        "[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " & _
                                        "[Vouchers], [ValneVikRecordID] " & _
                                    "FROM [Customer] " & _
                                    "WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                ' AddWithValue infers an int parameter type from the Integer argument, so the ID
                ' is compared as a number.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapater As New SqlDataAdapter(scCommand)
                    Using dtCustomer As New clsDtCustomer
                        sdaAdapater.Fill(dtCustomer)
                        ' Returns the first row of the result; the cast and disposal notes on the
                        ' unfiltered GetDataRow apply here too.
                        If dtCustomer.Rows.Count > 0 Then drReturn = DirectCast(dtCustomer.Rows(0), clsDrCustomer)
                    End Using
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function

#End Region

#Region "Return All Records Methods"

    ''' <summary>
    ''' Loads every Customer row, with no filter and no ordering, into a new typed table on the
    ''' caller's connection.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtCustomer
        Dim dtReturn As clsDtCustomer

        Try
            Dim strSql As String = "SELECT " & _
                                        "[AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                                        "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                                        "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
                                        "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], " & _
                                        "[LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], " & _
                                        "[LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], " & _
                                        "[Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
                                        "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], " & _
                                        "[PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
                                        "[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " & _
                                        "[Vouchers], [ValneVikRecordID] " & _
                                    "FROM [Customer]"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapater As New SqlDataAdapter(scCommand)
                    ' The table is created only here, so on failure the method throws rather than
                    ' returning an empty table. An empty Customer table yields an empty table, not
                    ' Nothing.
                    dtReturn = New clsDtCustomer
                    ' On a caller-managed connection, Fill leaves the connection in the open or
                    ' closed state it was in before.
                    sdaAdapater.Fill(dtReturn)
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Loads every Customer row sorted by strOrderBy. That argument must be a valid ORDER BY list
    ''' over the selected columns, for example "[LastName], [FirstName] DESC".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtCustomer
        Dim dtReturn As clsDtCustomer

        Try
            ' The sort text is joined onto the SQL as it stands, with no parameter. An empty or
            ' malformed strOrderBy makes the statement fail with a syntax error, which is then
            ' wrapped.
            Dim strSql As String = "SELECT " & _
                                        "[AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                                        "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                                        "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
                                        "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], " & _
                                        "[LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], " & _
                                        "[LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], " & _
                                        "[Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
                                        "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], " & _
                                        "[PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
                                        "[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " & _
                                        "[Vouchers], [ValneVikRecordID] " & _
                                    "FROM [Customer] ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapater As New SqlDataAdapter(scCommand)
                    dtReturn = New clsDtCustomer
                    ' Rows arrive in the order the server returns them, so the table's row order
                    ' follows strOrderBy.
                    sdaAdapater.Fill(dtReturn)
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Uses the GetDataTable prefix, so sorted and unsorted loads report errors with the
            ' same text.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomer
        Dim dtReturn As clsDtCustomer

        Try
            Dim lstSqlWhere As New List(Of String)

            Dim strSql As String = "SELECT " & _
                                        "[AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], " & _
                                        "[CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], " & _
                                        "[CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], " & _
                                        "[CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], " & _
                                        "[LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], " & _
                                        "[LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], " & _
                                        "[Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], " & _
                                        "[TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], " & _
                                        "[PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
                                        "[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], " & _
                                        "[Vouchers], [ValneVikRecordID] " & _
                                    "FROM [Customer]"

            For Each sp As SqlParameter In aspParams
                ' Like the other checks, this throw is caught below and rethrown with the
                ' "clsDbCustomer.GetDataTable" prefix.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Builds the same equality predicates as GetRecord. For example, "@StoreID"
                ' becomes "[StoreID] = @StoreID".
                lstSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp

            If lstSqlWhere.Count > 0 Then
                ' With no parameters, no WHERE clause is added and the result is the whole table,
                ' the same as the unfiltered overload.
                strSql &= " WHERE " & Join(lstSqlWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                ' Attaches the caller's parameter objects, which supply the values for the
                ' predicates built above.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapater As New SqlDataAdapter(scCommand)
                    dtReturn = New clsDtCustomer
                    ' Every matching row is loaded. No match gives an empty table.
                    sdaAdapater.Fill(dtReturn)
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

#End Region

End Class
