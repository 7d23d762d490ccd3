' Copies data in both directions between an RMS SQL Server database and VALNEVIK, which is reached
' through an ODBC connection. Each public function opens both connections and reads what it needs
' into memory. It then walks the source records one at a time, logs counts, added items and errors
' in a SyncLogOperation, reports progress to the frmSync form, and returns the log. Repeat runs
' are kept from sending a record twice by stored markers: ValnevikRecordID on RMS customers and
' suppliers, the MRSUploaded flag on transactions and receivable history, and
' ValnevikQuantityReceived on purchase-order lines. SyncSalesToValnevik and SyncPaymentToValnevik
' build VALNEVIK invoice numbers the same way, so a payment can be matched to a sale sent earlier.
' Settings decides prefixes, default customers and accounts, and whether balances and payments are
' included.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports ValtaVio.clsDbCustomer
Imports ValtaVio.clsDbSupplier
Imports ValtaVio.clsDbAccountReceivableHistory
Imports ValtaVio.clsDbTransaction
Imports ValtaVio.clsDbTransactionEntry
Imports ValtaVio.clsDbItem
Imports ValtaVio.clsDbShipping
Imports ValtaVio.clsDbTenderEntry
Imports ValtaVio.clsDbSerial
Imports ValtaVio.clsDbSalesRep
Imports ValtaVio.clsDbAccountReceivable
Imports ValtaVio.clsDbPurchaseOrderEntry
Imports ValtaVio.clsDbPurchaseOrder

''' <summary>
''' Each function is self-contained. It opens and closes its own connections and keeps no state in
''' the module between calls, so the functions can be called in any order or on their own.
''' </summary>
Module modOperations

    ''' <summary>
    ''' Each constant is the name given to the SyncLogOperation its function creates and returns, so
    ''' every log can be traced to the operation that produced it.
    ''' </summary>
    Public Const g_constCustomersToRms As String = "CustomersToRms"
    Public Const g_constSuppliersToRms As String = "SuppliersToRms"
    Public Const g_constSalesToValnevik As String = "SalesToValnevik"
    Public Const g_constSalesToRMS As String = "SalesToRMS"
    Public Const g_constPaymentToValnevik As String = "PaymentToValnevik"
    Public Const g_constPurchasesToValnevik As String = "PurchasesToValnevik"
    Public Const g_constItemsToValnevik As String = "ItemsToValnevik"

    ''' <summary>
    ''' Copies VALNEVIK customers into RMS, matching on ValnevikRecordID. New records are inserted; existing
    ''' ones are updated only when a compared field differs after truncation, and otherwise counted
    ''' as skipped. A failing record is logged under its company name and the loop goes on. A
    ''' failure opening or reading either side ends the operation with one unnamed error.
    ''' </summary>
    Public Function SyncCustomersToRms(ByVal objSync As frmSync) As SyncLogOperation

        ' This is filler for every date column that has no VALNEVIK value; the same date is used for
        ' all of them.
        Dim dtmDefaultDate As New Date(1899, 12, 30)
        ' Reset to zero for every customer. It takes the VALNEVIK balance only when
        ' IncludeAccountBalance is set, so with the setting off a new RMS customer starts with a
        ' zero balance.
        Dim decAccountBalance As Decimal
        Dim drCustomer As clsDbCustomer.clsDrCustomer
        Dim dtCustomer As clsDbCustomer.clsDtCustomer
        Dim intItemCount As Integer
        Dim intCurrItem As Integer = 0
        Dim ValnevikCustomers As List(Of clsValnevik.ValnevikCustomer)
        Dim ValnevikCustomer As clsValnevik.ValnevikCustomer
        ' Operation is created before the Try, so it is returned even when the outer catch ends
        ' the run. Customers handled before a failure stay counted in it.
        Dim Operation As New SyncLogOperation(g_constCustomersToRms)

        Try
            ' The RMS connection is outermost and the VALNEVIK one nested inside. An exception
            ' from either, while opening or reading, unwinds both Using blocks and lands in the
            ' outer catch.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cnValnevik As OdbcConnection = clsValnevikInterface.GetOdbcConnection(True)
                    cnValnevik.Open()
                    ' Every VALNEVIK customer is read into memory before any RMS write. The RMS
                    ' customer table is loaded once just below and searched in memory for each
                    ' customer, instead of being queried per record.
                    ValnevikCustomers = clsValnevik.ReadCustomers(cnValnevik)
                    dtCustomer = clsDbCustomer.GetDataTable()
                    ' The list count is the total passed to UpdateProgress together with the
                    ' running count.
                    intItemCount = ValnevikCustomers.Count
                    For Each ValnevikCustomer In ValnevikCustomers
                        Try
                            ' A row with a matching ValnevikRecordID means the customer was
                            ' brought over before. Nothing means no RMS customer carries that ID
                            ' yet, so the insert branch runs.
                            drCustomer = clsDbCustomer.LookupDataRowFromTable(dtCustomer, _
                             New SqlParameter("@ValnevikRecordID", ValnevikCustomer.RecordID))
                            decAccountBalance = 0
                            If Settings.IncludeAccountBalance Then
                                decAccountBalance = ValnevikCustomer.AccountBalance
                            End If
                            If drCustomer Is Nothing Then
                                ' The widths passed to LimitStringLength here must stay equal to
                                ' those in the comparison and update below. With different widths
                                ' a value cut on insert would never equal the VALNEVIK value, and
                                ' every run would update the record again.
                                clsDbCustomer.Insert(cn, _
                                 "0", 0, "", True, LimitStringLength(ValnevikCustomer.CompanyName, 50), _
                                 LimitStringLength(ValnevikCustomer.Country, 20), dtmDefaultDate, dtmDefaultDate, dtmDefaultDate, _
                                 dtmDefaultDate, dtmDefaultDate, 0, 0, 0, 0, 0, _
                                 "", "", "", "", "", False, 0, dtmDefaultDate, dtmDefaultDate, Date.Now, False, 0, 0, _
                                 LimitStringLength(ValnevikCustomer.State, 20), 0, False, False, LimitStringLength(ValnevikCustomer.FirstName, 30), LimitStringLength(ValnevikCustomer.LastName, 50), _
                                  LimitStringLength(ValnevikCustomer.Address, 50), LimitStringLength(ValnevikCustomer.City, 50), LimitStringLength(ValnevikCustomer.Postcode, 15), decAccountBalance, 0, 0, Date.Now, dtmDefaultDate, _
                                 0, 0, 0, 0, False, "", _
                                 LimitStringLength(ValnevikCustomer.Salutation, 20), LimitStringLength(ValnevikCustomer.Email, 255), _
                                  "", "", 0, LimitStringLength(ValnevikCustomer.Phone, 30), LimitStringLength(ValnevikCustomer.Fax, 30), 0, 0, 0, ValnevikCustomer.RecordID)

                                ' The first argument names the action and the third identifies the
                                ' record by its untruncated VALNEVIK company name.
                                Operation.Items.Add(New SyncLogItem("Added", "", ValnevikCustomer.CompanyName))
                                Operation.RecordsInserted += 1

                            Else
                                ' Each VALNEVIK value is truncated before comparing, since RMS holds
                                ' only the truncated text. The balance counts only when
                                ' IncludeAccountBalance is set.
                                If (LimitStringLength(ValnevikCustomer.CompanyName, 50) <> drCustomer.Company) OrElse _
                                (LimitStringLength(ValnevikCustomer.Country, 20) <> drCustomer.Country) OrElse _
                                (LimitStringLength(ValnevikCustomer.State, 20) <> drCustomer.State) OrElse _
                                (LimitStringLength(ValnevikCustomer.FirstName, 30) <> drCustomer.FirstName) OrElse _
                                (LimitStringLength(ValnevikCustomer.LastName, 50) <> drCustomer.LastName) OrElse _
                                (LimitStringLength(ValnevikCustomer.Address, 50) <> drCustomer.Address) OrElse _
                                (LimitStringLength(ValnevikCustomer.City, 50) <> drCustomer.City) OrElse _
                                (LimitStringLength(ValnevikCustomer.Postcode, 15) <> drCustomer.Zip) OrElse _
                                (LimitStringLength(ValnevikCustomer.Salutation, 20) <> drCustomer.Title) OrElse _
                                (LimitStringLength(ValnevikCustomer.Email, 255) <> drCustomer.EmailAddress) OrElse _
                                (LimitStringLength(ValnevikCustomer.Phone, 30) <> drCustomer.PhoneNumber) OrElse _
                                (LimitStringLength(ValnevikCustomer.Fax, 30) <> drCustomer.FaxNumber) OrElse _
                                ((ValnevikCustomer.AccountBalance <> drCustomer.AccountBalance) And Settings.IncludeAccountBalance) Then
                                    ' When IncludeAccountBalance is off, an update triggered by
                                    ' any other field keeps the balance RMS holds.
                                    clsDbCustomer.Update(cn, drCustomer.ID, _
                                        New SqlParameter("@Company", LimitStringLength(ValnevikCustomer.CompanyName, 50)), _
                                        New SqlParameter("@Country", LimitStringLength(ValnevikCustomer.Country, 20)), _
                                        New SqlParameter("@State", LimitStringLength(ValnevikCustomer.State, 20)), _
                                        New SqlParameter("@FirstName", LimitStringLength(ValnevikCustomer.FirstName, 30)), _
                                        New SqlParameter("@LastName", LimitStringLength(ValnevikCustomer.LastName, 50)), _
                                        New SqlParameter("@Address", LimitStringLength(ValnevikCustomer.Address, 50)), _
                                        New SqlParameter("@City", LimitStringLength(ValnevikCustomer.City, 50)), _
                                        New SqlParameter("@Zip", LimitStringLength(ValnevikCustomer.Postcode, 15)), _
                                        New SqlParameter("@AccountBalance", If(Settings.IncludeAccountBalance, decAccountBalance, drCustomer.AccountBalance)), _
                                        New SqlParameter("@Title", LimitStringLength(ValnevikCustomer.Salutation, 20)), _
                                        New SqlParameter("@EmailAddress", LimitStringLength(ValnevikCustomer.Email, 255)), _
                                        New SqlParameter("@PhoneNumber", LimitStringLength(ValnevikCustomer.Phone, 30)), _
                                        New SqlParameter("@FaxNumber", LimitStringLength(ValnevikCustomer.Fax, 30)))

                                    Operation.Items.Add(New SyncLogItem("Updated", "", ValnevikCustomer.CompanyName))
                                    Operation.RecordsUpdated += 1

                                Else
                                    ' A customer whose compared fields are all equal is only
                                    ' counted. No log item is added, so the log lists only inserts
                                    ' and updates.
                                    Operation.RecordsSkipped += 1
                                End If

                            End If

                            ' The count and the progress call sit inside the Try. A customer that
                            ' throws is logged below but does not advance the progress, so the
                            ' final value can be lower than intItemCount.
                            intCurrItem += 1
                            objSync.UpdateProgress(intCurrItem, intItemCount)

                        Catch ex As Exception
                            ' Per-record failure, such as a rejected insert or update. It is
                            ' logged under the VALNEVIK company name and the loop goes on with the
                            ' next customer.
                            Operation.Errors.Add(New SyncLogError(ValnevikCustomer.CompanyName, "Error: " & ex.Message))
                        End Try
                    Next
                    ' The explicit Close comes before End Using. Dispose closes as well, so the
                    ' connection is released even when an exception skips this line.
                    cnValnevik.Close()
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            ' Reached when a connection cannot be opened or a list or table cannot be read. The
            ' error has an empty name, and the counts gathered so far stay in Operation.
            Operation.Errors.Add(New SyncLogError("", "Error: " & ex.Message))
        End Try
        Return Operation

    End Function


    ''' <summary>
    ''' Copies VALNEVIK suppliers into RMS suppliers, matching on ValnevikRecordID, in the same
    ''' pattern as the customer sync. Missing suppliers are inserted, existing ones are updated when
    ''' any truncated field differs, and the rest are counted as skipped. There is no balance, the
    ''' contact name is built from first and last name, and the VALNEVIK ID is stored in Code.
    ''' </summary>
    Public Function SyncSuppliersToRms(ByVal objSync As frmSync) As SyncLogOperation

        ' Filler for every date column of a newly inserted supplier, since VALNEVIK supplies no
        ' dates for them.
        Dim dtmDefaultDate As New Date(1899, 12, 30)
        Dim drSupplier As clsDbSupplier.clsDrSupplier
        Dim dtSupplier As clsDbSupplier.clsDtSupplier
        Dim intItemCount As Integer
        Dim intCurrItem As Integer = 0
        Dim ValnevikSuppliers As List(Of clsValnevik.ValnevikSupplier)
        Dim ValnevikSupplier As clsValnevik.ValnevikSupplier
        Dim Operation As New SyncLogOperation(g_constSuppliersToRms)

        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cnValnevik As OdbcConnection = clsValnevikInterface.GetOdbcConnection(True)
                    cnValnevik.Open()
                    ' Suppliers are read from VALNEVIK in full before the loop. The RMS supplier
                    ' table is loaded once and searched in memory for each supplier.
                    ValnevikSuppliers = clsValnevik.ReadSuppliers(cnValnevik)
                    dtSupplier = clsDbSupplier.GetDataTable()
                    intItemCount = ValnevikSuppliers.Count
                    For Each ValnevikSupplier In ValnevikSuppliers
                        Try
                            ' The lookup uses the stored VALNEVIK record ID, not the name, so a
                            ' supplier renamed in VALNEVIK is updated rather than inserted again.
                            drSupplier = clsDbSupplier.LookupDataRowFromTable(dtSupplier, _
                             New SqlParameter("@ValnevikRecordID", ValnevikSupplier.RecordID))
                            If drSupplier Is Nothing Then

                                ' The contact name is first and last name joined by a space and
                                ' trimmed, so a missing first name leaves "Smith" rather than "
                                ' Smith". The VALNEVIK ID goes to Code, cut to 17 characters. Widths
                                ' here must match the comparison and update below.
                                clsDbSupplier.Insert(cn, LimitStringLength(ValnevikSupplier.Country, 20), 0, System.DateTime.Now, LimitStringLength(ValnevikSupplier.State, 20), LimitStringLength(ValnevikSupplier.CompanyName, 30), LimitStringLength((ValnevikSupplier.FirstName & " " & ValnevikSupplier.LastName).Trim, 30), LimitStringLength(ValnevikSupplier.Address, 30), "", LimitStringLength(ValnevikSupplier.City, 30), LimitStringLength(ValnevikSupplier.Postcode, 20), LimitStringLength(ValnevikSupplier.Email, 255), "", LimitStringLength(ValnevikSupplier.ID, 17), "", "", 0, LimitStringLength(ValnevikSupplier.Phone, 30), LimitStringLength(ValnevikSupplier.Fax, 30), "", "", "", "", "", 0, 0, 0, 0, 0, dtmDefaultDate, dtmDefaultDate, dtmDefaultDate, dtmDefaultDate, dtmDefaultDate, "", "", ValnevikSupplier.RecordID)

                                Operation.Items.Add(New SyncLogItem("Added", "", ValnevikSupplier.CompanyName))
                                Operation.RecordsInserted += 1

                            Else
                                ' Each side of the comparison is built with the same expression
                                ' and width as the insert and the update. A supplier just written
                                ' therefore compares equal on the next run and is skipped. For
                                ' example, an ID longer than 17 characters is compared by its
                                ' first 17, which is what Code holds.
                                If (LimitStringLength(ValnevikSupplier.Country, 20) <> drSupplier.Country) OrElse _
                                (LimitStringLength(ValnevikSupplier.State, 20) <> drSupplier.State) OrElse _
                                (LimitStringLength(ValnevikSupplier.CompanyName, 30) <> drSupplier.SupplierName) OrElse _
                                (LimitStringLength((ValnevikSupplier.FirstName & " " & ValnevikSupplier.LastName).Trim, 30) <> drSupplier.ContactName) OrElse _
                                (LimitStringLength(ValnevikSupplier.Address, 30) <> drSupplier.Address1) OrElse _
                                (LimitStringLength(ValnevikSupplier.City, 30) <> drSupplier.City) OrElse _
                                (LimitStringLength(ValnevikSupplier.Postcode, 20) <> drSupplier.Zip) OrElse _
                                (LimitStringLength(ValnevikSupplier.Email, 255) <> drSupplier.EmailAddress) OrElse _
                                (LimitStringLength(ValnevikSupplier.ID, 17) <> drSupplier.Code) OrElse _
                                (LimitStringLength(ValnevikSupplier.Phone, 30) <> drSupplier.PhoneNumber) OrElse _
                                (LimitStringLength(ValnevikSupplier.Fax, 30) <> drSupplier.FaxNumber) Then
                                    ' All eleven compared fields are written whenever any single
                                    ' one differs, so RMS ends up holding the full truncated
                                    ' VALNEVIK record.
                                    clsDbSupplier.Update(cn, drSupplier.ID, _
                                        New SqlParameter("@Country", LimitStringLength(ValnevikSupplier.Country, 20)), _
                                        New SqlParameter("@State", LimitStringLength(ValnevikSupplier.State, 20)), _
                                        New SqlParameter("@SupplierName", LimitStringLength(ValnevikSupplier.CompanyName, 30)), _
                                        New SqlParameter("@ContactName", LimitStringLength((ValnevikSupplier.FirstName & " " & ValnevikSupplier.LastName).Trim, 30)), _
                                        New SqlParameter("@Address1", LimitStringLength(ValnevikSupplier.Address, 30)), _
                                        New SqlParameter("@City", LimitStringLength(ValnevikSupplier.City, 30)), _
                                        New SqlParameter("@Zip", LimitStringLength(ValnevikSupplier.Postcode, 20)), _
                                        New SqlParameter("@EmailAddress", LimitStringLength(ValnevikSupplier.Email, 255)), _
                                        New SqlParameter("@Code", LimitStringLength(ValnevikSupplier.ID, 17)), _
                                        New SqlParameter("@PhoneNumber", LimitStringLength(ValnevikSupplier.Phone, 30)), _
                                        New SqlParameter("@FaxNumber", LimitStringLength(ValnevikSupplier.Fax, 30)))

                                    ' Logged under the untruncated VALNEVIK company name, as
                                    ' inserts are.
                                    Operation.Items.Add(New SyncLogItem("Updated", "", ValnevikSupplier.CompanyName))
                                    Operation.RecordsUpdated += 1

                                Else
                                    ' Counted only; unchanged suppliers add no log item.
                                    Operation.RecordsSkipped += 1
                                End If

                            End If

                            ' Progress advances only for suppliers that did not throw.
                            intCurrItem += 1
                            objSync.UpdateProgress(intCurrItem, intItemCount)

                        Catch ex As Exception
                            ' One failing supplier is logged under its company name and does not
                            ' stop the loop.
                            Operation.Errors.Add(New SyncLogError(ValnevikSupplier.CompanyName, "Error: " & ex.Message))
                        End Try
                    Next
                    cnValnevik.Close()
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            ' Failure to open either connection or read the supplier data ends the operation with
            ' a single error that has an empty name.
            Operation.Errors.Add(New SyncLogError("", "Error: " & ex.Message))
        End Try
        Return Operation

    End Function

    ''' <summary>
    ''' Sends RMS transactions not yet uploaded to VALNEVIK as sales, with their payments when
    ''' IncludePayments is set. Each transaction is validated in full before anything is written for
    ''' it.
    ''' </summary>
    Public Function SyncSalesToValnevik(ByVal objSync As frmSync) As SyncLogOperation

        ' The log records one item per sale written, warnings and skipped transactions as errors,
        ' and RecordsInserted for every transaction flagged as uploaded.
        Dim Operation As New SyncLogOperation(g_constSalesToValnevik)
        Dim blnValidTransaction As Boolean
        Dim blnIsCashSaleOnly As Boolean
        Dim decTotalOrderValue As Decimal
        Dim decTotalPayment As Decimal
        Dim drCustomer As clsDbCustomer.clsDrCustomer
        Dim drItem As clsDbItem.clsDrItem
        Dim drSalesRep As clsDbSalesRep.clsDrSalesRep
        Dim drSerial As clsDbSerial.clsDrSerial
        Dim drShipping As clsDbShipping.clsDrShipping
        Dim drTransaction As clsDbTransaction.clsDrTransaction
        Dim drTransactionEntry As clsDbTransactionEntry.clsDrTransactionEntry
        Dim dtAccountReceivablePayment As DataTable

        Dim dtCustomer As clsDbCustomer.clsDtCustomer
        Dim dtItem As clsDbItem.clsDtItem
        Dim dtSalesRep As clsDbSalesRep.clsDtSalesRep
        Dim dtSerialDetail As clsDbSerial.clsDtSerial
        Dim dtShipping As clsDbShipping.clsDtShipping
        Dim dtTransactionEntry As clsDbTransactionEntry.clsDtTransactionEntry
        Dim dtTransactions As clsDbTransaction.clsDtTransaction

        Dim intItemCount As Integer
        Dim intCurrItem As Integer = 0
        Dim ValnevikCustomers As List(Of clsValnevik.ValnevikCustomer)
        Dim ValnevikEmployees As List(Of clsValnevik.ValnevikEmployee)
        Dim ValnevikJobs As List(Of clsValnevik.ValnevikJob)
        Dim ValnevikCustomer As clsValnevik.ValnevikCustomer
        Dim ValnevikEmployee As clsValnevik.ValnevikEmployee
        Dim ValnevikItem As clsValnevik.ValnevikItem
        Dim ValnevikSale As clsValnevik.ValnevikSale

        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cnValnevik As OdbcConnection = clsValnevikInterface.GetOdbcConnection(True)
                    cnValnevik.Open()

                    ' The RMS lookup tables are loaded once, before any transaction is read, and
                    ' searched in memory for every entry. Items, customers, shipping addresses,
                    ' serial details and sales reps added to RMS during the run are not seen until
                    ' the next run.
                    dtItem = clsDbItem.GetDataTable(cn)
                    dtCustomer = clsDbCustomer.GetDataTable(cn)
                    dtShipping = clsDbShipping.GetDataTable(cn)
                    dtAccountReceivablePayment = clsDbTenderEntry.GetAccountReceivablePayment(cn)
                    dtSerialDetail = clsDbSerial.GetDataTable(cn)
                    dtSalesRep = clsDbSalesRep.GetDataTable(cn)
                    ' The VALNEVIK jobs, employees and customers are read once as well. Validation
                    ' and customer matching for every transaction use these lists.
                    ValnevikJobs = clsValnevik.ReadJobs(cnValnevik)
                    ValnevikEmployees = clsValnevik.ReadEmployees(cnValnevik)
                    ValnevikCustomers = clsValnevik.ReadCustomers(cnValnevik)
                    ' Only transactions whose MRSUploaded flag is False are loaded. That flag is
                    ' the only record of which transactions have already gone to VALNEVIK.
                    dtTransactions = clsDbTransaction.GetDataTable(cn, New SqlParameter("@MRSUploaded", False))
                    intItemCount = dtTransactions.Rows.Count
                    For Each drTransaction In dtTransactions.Rows
                        Try
                            ' Starts True for each transaction. It turns False once a tender
                            ' matches a configured tender type, and after that the sale is written
                            ' inside the payment loop instead of at the end.
                            blnIsCashSaleOnly = True
                            ' New Decimal is zero, so each transaction's order value is summed
                            ' from scratch.
                            decTotalOrderValue = New Decimal
                            ' The RMS customer is found by ID. It can be Nothing, for example for
                            ' a transaction with CustomerID 0, and the branches below handle that.
                            drCustomer = clsDbCustomer.LookupDataRowFromTable(dtCustomer, _
                             New SqlParameter("@ID", drTransaction.CustomerID))
                            ' A ShipToID of 0 or less means no separate shipping row. drShipping
                            ' is then Nothing, and the customer's own address is used as the
                            ' shipping address.
                            If drTransaction.ShipToID > 0 Then
                                drShipping = clsDbShipping.LookupDataRowFromTable(dtShipping, New SqlParameter("@ID", drTransaction.ShipToID))
                            Else
                                drShipping = Nothing
                            End If

                            Dim strSerialSuffix As String
                            ' The entries are read from the database once per transaction and
                            ' walked twice: first to validate, then to build the sale lines.
                            dtTransactionEntry = clsDbTransactionEntry.GetDataTable(cn, New SqlParameter("@TransactionNumber", drTransaction.TransactionNumber))
                            blnValidTransaction = True

                            ' Reset for each transaction. After a valid first pass it holds the
                            ' employee found for the last entry with a SalesRepID above zero, and
                            ' that employee becomes the salesperson for the whole sale.
                            ValnevikEmployee = Nothing

                            For Each drTransactionEntry In dtTransactionEntry.Rows
                                drItem = clsDbItem.LookupDataRowFromTable(dtItem, New SqlParameter("@ID", drTransactionEntry.ItemID))
                                ' This first pass only validates. The first entry whose bin
                                ' location is not a VALNEVIK job, or whose sales rep is not a VALNEVIK
                                ' employee, stops it and marks the whole transaction invalid. An
                                ' empty bin location passes.
                                If Settings.UseBinLocationAsJobNumber Then
                                    If Not String.IsNullOrEmpty(drItem.BinLocation) AndAlso _
                                    clsValnevik.ValnevikJob.GetJobFromListByName(ValnevikJobs, drItem.BinLocation) Is Nothing Then
                                        Operation.Errors.Add(New SyncLogError(drItem.Description, _
                                        "VALNEVIK Job '" & drItem.BinLocation & "' does not exist; transaction skipped."))
                                        blnValidTransaction = False
                                        Exit For
                                    End If
                                End If

                                If Settings.UseSalesRepAsSalesperson Then
                                    ' Entries with SalesRepID 0 skip the employee check and leave
                                    ' ValnevikEmployee as it was.
                                    If drTransactionEntry.SalesRepID > 0 Then
                                        drSalesRep = clsDbSalesRep.LookupDataRowFromTable(dtSalesRep, New SqlParameter("@ID", drTransactionEntry.SalesRepID))
                                        ValnevikEmployee = clsValnevik.ValnevikEmployee.GetEmployeeFromListByName(ValnevikEmployees, drSalesRep.Name)
                                        If ValnevikEmployee Is Nothing Then
                                            Operation.Errors.Add(New SyncLogError(drItem.Description, _
                                            "VALNEVIK Employee '" & drSalesRep.Name & "' does not exist; transaction skipped."))
                                            blnValidTransaction = False
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next

                            ' A transaction that fails validation is neither written nor flagged.
                            ' It stays unsent and is tried again on every run until the VALNEVIK job
                            ' or employee exists.
                            If blnValidTransaction Then
                                ' A fresh sale object is built for each valid transaction, so no
                                ' lines or payment carry over from the previous one.
                                ValnevikSale = New clsValnevik.ValnevikSale
                                ValnevikSale.SaleDate = drTransaction.Time
                                ValnevikSale.FreightPrice = 0
                                ValnevikSale.PromisedDate = Nothing
                                ValnevikSale.Comment = "Downloaded from RMS"
                                ValnevikSale.CustomerPO = drTransaction.ReferenceNumber
                                ' The invoice number is the prefix followed by the RMS transaction
                                ' number, e.g. prefix "R" and transaction 1234 give "R1234".
                                ' SyncPaymentToValnevik builds the same form when a payment has no
                                ' VALNEVIK invoice number, so both must change together.
                                ValnevikSale.InvoiceNum = Settings.ValnevikInvoiceNumberPrefix & drTransaction.TransactionNumber.ToString
                                ' With UseDefaultCustomer set, every sale goes to the cash-sale
                                ' customer. The RMS company name is kept in the memo when a
                                ' customer row was found.
                                If Settings.UseDefaultCustomer Then
                                    ValnevikSale.CustomerName = Settings.ValnevikCashSaleCustomer
                                    If Not drCustomer Is Nothing Then
                                        ValnevikSale.Memo = "Imported " & drCustomer.Company
                                    End If
                                Else
                                    ' With UseDefaultCustomer off, a transaction with no customer
                                    ' uses the cash-sale customer with no memo and no warning. An
                                    ' RMS customer is matched to VALNEVIK by company name. If no
                                    ' name matches, the cash-sale customer is used with a memo and
                                    ' a logged warning, and the transaction still goes ahead.
                                    If (drCustomer Is Nothing) Or (drTransaction.CustomerID = 0) Then
                                        ValnevikSale.CustomerName = Settings.ValnevikCashSaleCustomer
                                    Else
                                        ValnevikCustomer = clsValnevik.ValnevikCustomer.GetCustomerFromListByName(ValnevikCustomers, drCustomer.Company)
                                        If ValnevikCustomer Is Nothing Then
                                            ValnevikSale.CustomerName = Settings.ValnevikCashSaleCustomer
                                            ValnevikSale.Memo = "Imported " & drCustomer.Company
                                            Operation.Errors.Add(New SyncLogError("Warning", "VALNEVIK Customer '" & drCustomer.Company & _
                                            "' does not exist. """ & Settings.ValnevikCashSaleCustomer & """ has been used"))
                                        Else
                                            ' The name matched a VALNEVIK customer, so the RMS
                                            ' company name is passed as the sale's customer name.
                                            ValnevikSale.CustomerName = drCustomer.Company
                                        End If
                                    End If
                                End If

                                ' The address is four lines: address, address 2, "City  State
                                ' Zip" trimmed at both ends, and country. For example, an empty
                                ' city with state "WA" and zip "6000" gives a third line of "WA
                                ' 6000". The double spaces between parts stay.
                                If Not drShipping Is Nothing Then
                                    ValnevikSale.ShippingAddress = drShipping.Address & _
                                    vbCrLf & drShipping.Address2 & vbCrLf & (drShipping.City & _
                                    "  " & drShipping.State & "  " & drShipping.Zip).Trim & vbCrLf & drShipping.Country
                                Else
                                    If Not drCustomer Is Nothing Then
                                        ValnevikSale.ShippingAddress = drCustomer.Address & _
                                        vbCrLf & drCustomer.Address2 & vbCrLf & (drCustomer.City & _
                                                       "  " & drCustomer.State & "  " & drCustomer.Zip).Trim & vbCrLf & drCustomer.Country
                                    Else
                                        ValnevikSale.ShippingAddress = ""
                                    End If
                                End If

                                ' A salesperson is set only when the setting is on and the first
                                ' pass found an employee. Otherwise the sale keeps whatever
                                ' ValnevikSale gives by default.
                                If Settings.UseSalesRepAsSalesperson AndAlso Not ValnevikEmployee Is Nothing Then
                                    ValnevikSale.SalespersonFirstName = ValnevikEmployee.FirstName
                                    ValnevikSale.SalespersonLastName = ValnevikEmployee.LastName
                                End If

                                ' Second pass over the same entries. Each entry whose item is
                                ' found in dtItem becomes one line of the sale.
                                For Each drTransactionEntry In dtTransactionEntry.Rows
                                    drItem = clsDbItem.LookupDataRowFromTable(dtItem, New SqlParameter("@ID", drTransactionEntry.ItemID))
                                    ' For items with ItemType 1, the serial row is found through
                                    ' the entry's DetailID, and its number is appended in
                                    ' parentheses to the line description, e.g. " (SN100)".
                                    If drItem.ItemType = 1 Then
                                        drSerial = clsDbSerial.LookupDataRowFromTable(dtSerialDetail, New SqlParameter("@ID", drTransactionEntry.DetailID))
                                        strSerialSuffix = " (" & drSerial.SerialNumber & ")"
                                    Else
                                        strSerialSuffix = ""
                                    End If

                                    If Not drItem Is Nothing Then
                                        ValnevikItem = New clsValnevik.ValnevikItem
                                        ' Every line goes to the one ValnevikSaleProduct item. The RMS
                                        ' lookup code and description are carried only in the line
                                        ' description.
                                        ValnevikItem.ItemNumber = Settings.ValnevikSaleProduct
                                        ' The line description carries the RMS lookup code, a
                                        ' dash, the description and any serial suffix, e.g. "A123
                                        ' - Widget (SN100)".
                                        ValnevikItem.ItemDescription = drItem.ItemLookupCode & " - " & drItem.Description & strSerialSuffix
                                        ValnevikItem.ItemQuantity = drTransactionEntry.Quantity
                                        ' Price is taken as a per-unit amount that includes tax,
                                        ' and SalesTax as the tax for the whole line. For example,
                                        ' Price 11, Quantity 2 and SalesTax 2 give (22 - 2) / 2 =
                                        ' 10 ex tax each.
                                        ValnevikItem.ItemExPriceEach = (drTransactionEntry.Price * drTransactionEntry.Quantity - drTransactionEntry.SalesTax) / drTransactionEntry.Quantity
                                        ValnevikItem.ItemGST = drTransactionEntry.SalesTax
                                        ' A line is marked as taxed only when it carries non-zero
                                        ' sales tax.
                                        ValnevikItem.Gst = (drTransactionEntry.SalesTax <> 0)
                                        If Settings.UseBinLocationAsJobNumber Then
                                            ' The bin location is sent as the job number. The
                                            ' first pass has already checked that it is empty or
                                            ' names an existing VALNEVIK job.
                                            ValnevikItem.JobNumber = drItem.BinLocation
                                        End If

                                        ValnevikSale.Items.Add(ValnevikItem)

                                        ' Adds the tax back to the ex-tax line total. In the
                                        ' example above this gives 10 × 2 + 2 = 22. The total is
                                        ' used only for the log item.
                                        decTotalOrderValue += (ValnevikItem.ItemExPriceEach * ValnevikItem.ItemQuantity) + drTransactionEntry.SalesTax
                                    End If
                                Next

                                ' Sums every non-account tender of the transaction, whether or not
                                ' its tender type is configured. The sum is used only when no
                                ' tender matched.
                                decTotalPayment = New Decimal
                                If Settings.IncludePayments Then
                                    ' Tender entries are read per transaction, only when
                                    ' IncludePayments is set.
                                    Dim dtTenderEntry As DataTable = clsDbTenderEntry.GetTenderEntryByTransaction(cn, drTransaction.TransactionNumber)

                                    Dim strAmount, strTenderDesc As String
                                    Dim intTransactionNumber As Integer
                                    For i As Integer = 0 To dtTenderEntry.Rows.Count - 1
                                        Dim drTenderEntry As DataRow = dtTenderEntry(i)
                                        intTransactionNumber = drTenderEntry("TransactionNumber")
                                        strTenderDesc = drTenderEntry("Description")
                                        strAmount = drTenderEntry("Amount")
                                        ' Rows with a transaction number of zero or less are
                                        ' ignored. Tenders whose description is in
                                        ' RmsAccountPaymentTypes are left out as well.
                                        If intTransactionNumber > 0 And (Not Settings.RmsAccountPaymentTypes.Contains(strTenderDesc)) Then
                                            Dim ValnevikPayment As New clsValnevik.ValnevikPayment()
                                            ValnevikPayment.PaymentAmount = CDec(strAmount)
                                            decTotalPayment += strAmount
                                            For Each strTenderType As String In Settings.RmsTenderTypes
                                                ' Each RmsTenderTypes entry is a comma-separated
                                                ' string and is used only when it has more than two
                                                ' parts. The first part is the tender name. The
                                                ' second, with dashes removed, is the deposit
                                                ' account number, e.g. "Cash, 1-1100, x" gives name
                                                ' "Cash" and account 11100.
                                                Dim strTenderChunk() As String = strTenderType.Split(",")
                                                If strTenderChunk.Length > 2 Then
                                                    Dim strTenderName As String = strTenderChunk(0).Trim
                                                    Dim strTenderAcNo As String = strTenderChunk(1).Replace("-", "").Trim
                                                    ' Tender names are compared trimmed and without
                                                    ' regard to case, so " CASH" in RMS matches a
                                                    ' configured "Cash".
                                                    If strTenderName.ToLower = strTenderDesc.Trim.ToLower Then

                                                        ' The first matching tender writes the sale while
                                                        ' blnIsCashSaleOnly is still True, then clears the
                                                        ' flag so the sale is written only once. Every
                                                        ' matching tender then becomes the sale's payment,
                                                        ' and it is written as a received payment only if
                                                        ' CheckSaleStatusForPayment returns True for the
                                                        ' invoice.
                                                        If blnIsCashSaleOnly Then clsValnevik.WriteSale(cnValnevik, ValnevikSale)
                                                        ValnevikPayment.DepositAccountNo = Integer.Parse(strTenderAcNo)
                                                        blnIsCashSaleOnly = False
                                                        ValnevikSale.Payment = ValnevikPayment
                                                        If clsValnevik.CheckSaleStatusForPayment(cnValnevik, ValnevikSale.InvoiceNum) Then
                                                            clsValnevik.WriteReceivePayment(cnValnevik, ValnevikSale, drTransaction.TransactionNumber)
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Next
                                End If

                                ' A sale with no lines is neither written nor logged, for example
                                ' when the transaction had no entries or none of its items were
                                ' found.
                                If ValnevikSale.Items.Count > 0 Then
                                    ' No tender matched a configured type. The sum of all
                                    ' non-account tenders is attached with an empty method and
                                    ' goes to VALNEVIK in the same write as the sale.
                                    If Settings.IncludePayments And blnIsCashSaleOnly Then
                                        Dim ValnevikPayment As New clsValnevik.ValnevikPayment
                                        ValnevikPayment.PaymentAmount = decTotalPayment
                                        ValnevikPayment.PaymentMethod = ""
                                        ValnevikSale.Payment = ValnevikPayment
                                    End If
                                    ' When a tender matched, the sale was already written in the
                                    ' payment loop. This write covers only transactions with no
                                    ' matched tender, with or without the attached payment.
                                    If blnIsCashSaleOnly Then
                                        clsValnevik.WriteSale(cnValnevik, ValnevikSale)
                                    End If
                                    ' The log item shows the invoice number, the customer name
                                    ' used, the RMS reference number as the customer PO, and the
                                    ' summed order value.
                                    Operation.Items.Add(New SyncLogItem("Added", ValnevikSale.InvoiceNum, ValnevikSale.CustomerName, ValnevikSale.CustomerPO, decTotalOrderValue))
                                End If

                                ' The uploaded flag is set only after the VALNEVIK writes. A
                                ' transaction that throws on the way keeps MRSUploaded False and
                                ' is picked up again next run. A transaction that produced no
                                ' items is still flagged and counted here.
                                clsDbTransaction.Update(cn, drTransaction.TransactionNumber, New SqlParameter("@MRSUploaded", True))
                                Operation.RecordsInserted += 1
                            End If

                        Catch ex As Exception
                            ' Any exception in the transaction, validation included, is logged
                            ' under the RMS transaction number. MRSUploaded is then left False, so
                            ' the transaction is tried again on the next run.
                            Operation.Errors.Add(New SyncLogError("Transaction ID " & drTransaction.TransactionNumber, "Error: " & ex.Message))
                        End Try

                        ' Unlike the customer and supplier syncs, progress advances outside the
                        ' Try, so every transaction counts toward the total whether it succeeded
                        ' or not.
                        intCurrItem += 1
                        objSync.UpdateProgress(intCurrItem, intItemCount)
                    Next

                    cnValnevik.Close()
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            ' Only failures opening a connection or loading the tables and lists arrive here.
            ' Transactions already flagged keep their flag.
            Operation.Errors.Add(New SyncLogError("", "Error: " & ex.Message))
        End Try

        Return Operation

    End Function

    ''' <summary>
    ''' Brings VALNEVIK sales back as RMS receivables. A sale whose card record ID matches no RMS
    ''' customer is passed over without a log entry.
    ''' </summary>
    Public Function SyncSalesToRMS(ByVal objSync As frmSync) As SyncLogOperation

        ' This operation adds log items only for new receivables. Its record counts are never
        ' incremented, so only items and errors show what happened.
        Dim Operation As New SyncLogOperation(g_constSalesToRMS)
        Dim drCustomer As clsDbCustomer.clsDrCustomer
        Dim dtCustomer As clsDbCustomer.clsDtCustomer
        Dim intItemCount As Integer
        Dim intCurrItem As Integer = 0
        Dim ValnevikSales As List(Of clsValnevik.ValnevikSaleOrder)
        Dim ValnevikSale As clsValnevik.ValnevikSaleOrder

        Try

            ' Unlike the other operations, the VALNEVIK connection is outer and the RMS connection
            ' inner. Both are still disposed when an exception leaves the block.
            Using cnValnevik As OdbcConnection = clsValnevikInterface.GetOdbcConnection(True)
                cnValnevik.Open()
                Using cn As New SqlConnection(Settings.RmsConnectionString)
                    cn.Open()
                    ' RMS customers are loaded once. Each VALNEVIK sale is tied to an RMS customer
                    ' by comparing the sale's CardRecordID with the customer's ValnevikRecordID.
                    dtCustomer = clsDbCustomer.GetDataTable(cn)
                    ' All VALNEVIK sales returned by ReadSale are processed on every run. No flag
                    ' marks a sale as done, and repeat runs refresh existing receivables instead
                    ' of adding new ones.
                    ValnevikSales = clsValnevik.ReadSale(cnValnevik)

                    intItemCount = ValnevikSales.Count
                    For Each ValnevikSale In ValnevikSales
                        Try
                            drCustomer = clsDbCustomer.LookupDataRowFromTable(dtCustomer, _
                             New SqlParameter("@ValneVikRecordID", ValnevikSale.CardRecordID))
                            If Not drCustomer Is Nothing Then
                                ' The receivable for this invoice is found by the VALNEVIK invoice
                                ' number stored on it. This is how a sale already brought over is
                                ' recognised.
                                Dim dtAccountsRecievables As DataTable = clsDbAccountReceivable.GetDataTable(New SqlParameter("@ValneVikInvoiceNumber", ValnevikSale.InvoiceNumber))
                                Dim intAccountsRecievable As Integer
                                Dim intTranNumber As Integer
                                Dim intAccountRecievableHistory As Integer

                                ' An existing receivable for the invoice gets both OriginalAmount
                                ' and Balance set to the current VALNEVIK outstanding balance. A new
                                ' one needs an RMS transaction first, because the receivable is
                                ' linked to its number.
                                If dtAccountsRecievables.Rows.Count > 0 Then
                                    ' When more than one receivable carries the invoice number,
                                    ' only the first row is refreshed.
                                    intAccountsRecievable = dtAccountsRecievables.Rows(0)("ID")
                                    clsDbAccountReceivable.Update(intAccountsRecievable, New SqlParameter("@OriginalAmount", ValnevikSale.OutStandingBalance))
                                    clsDbAccountReceivable.Update(intAccountsRecievable, New SqlParameter("@Balance", ValnevikSale.OutStandingBalance))
                                Else
                                    ' The transaction's reference is "ValneVik " followed by the VALNEVIK
                                    ' invoice number.
                                    intTranNumber = clsDbTransaction.Insert(0, 0, 0, Date.Now, drCustomer.ID, 1, ValnevikSale.OutStandingBalance, ValnevikSale.SaleTax, "", "ValneVik " & ValnevikSale.InvoiceNumber, 0, 0, 0, 0, 0, True)
                                    intAccountsRecievable = clsDbAccountReceivable.Insert(0, drCustomer.ID, ValnevikSale.InvoiceDate, ValnevikSale.InvoiceDate, ValnevikSale.OutStandingBalance, intTranNumber, 0, ValnevikSale.OutStandingBalance, ValnevikSale.InvoiceNumber)
                                    ' Only new receivables are logged. A refreshed receivable
                                    ' leaves no log item.
                                    Operation.Items.Add(New SyncLogItem("Added ValneVik Sales ", ValnevikSale.InvoiceNumber, drCustomer.Company, "", ValnevikSale.OutStandingBalance))
                                End If

                                'Adding AccountRecievableHistory 
                                Dim dtAccountReciableHistory As DataTable = clsDbAccountReceivableHistory.GetAccountReceivableHis(New SqlParameter("@AccountReceivableID", intAccountsRecievable))
                                ' A receivable without history gets one history row dated on the
                                ' invoice date, holding the outstanding balance.
                                If dtAccountReciableHistory.Rows.Count = 0 Then
                                    clsDbAccountReceivableHistory.Insert(0, intAccountsRecievable, 0, ValnevikSale.OutStandingBalance, 0, "", 1, ValnevikSale.InvoiceDate, 0, 0, 0, 0, 0, False)
                                Else
                                    Try
                                        ' Exactly two history rows whose amounts cancel, e.g. 100
                                        ' and -100, have the first row's MRSUploaded flag set back
                                        ' to False.
                                        If dtAccountReciableHistory.Rows.Count = 2 And _
                                            dtAccountReciableHistory.Compute("Sum(Amount)", "") = 0 Then
                                            intAccountRecievableHistory = dtAccountReciableHistory.Rows(0)("ID")
                                            clsDbAccountReceivableHistory.Update(intAccountRecievableHistory, New SqlParameter("@MRSUploaded", False))
                                        End If
                                        ' With exactly one history row, its amount is set to the
                                        ' current outstanding balance, so it follows the
                                        ' receivable. Three or more rows are left as they are.
                                        If dtAccountReciableHistory.Rows.Count = 1 Then
                                            intAccountRecievableHistory = dtAccountReciableHistory.Rows(0)("ID")
                                            clsDbAccountReceivableHistory.Update(intAccountRecievableHistory, New SqlParameter("@Amount", ValnevikSale.OutStandingBalance))
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If

                        Catch ex As Exception
                            ' Failures are logged under the VALNEVIK invoice number, and the loop
                            ' moves on to the next sale.
                            Operation.Errors.Add(New SyncLogError("ValneVik Sale Invoice Number " & ValnevikSale.InvoiceNumber, "Error: " & ex.Message))
                        End Try

                        intCurrItem += 1
                        ' Progress counts every sale, including those with no matching RMS
                        ' customer and those that failed.
                        objSync.UpdateProgress(intCurrItem, intItemCount)
                    Next
                    cn.Close()
                End Using
                cnValnevik.Close()
            End Using
        Catch ex As Exception
            Operation.Errors.Add(New SyncLogError("", "Error: " & ex.Message))
        End Try
        Return Operation
    End Function
    ''' <summary>
    ''' Sends RMS account payments to VALNEVIK as received payments. Nothing is sent when
    ''' IncludePayments is off, though both connections are still opened and the tables read.
    ''' </summary>
    Public Function SyncPaymentToValnevik(ByVal objSync As frmSync) As SyncLogOperation

        ' Set to zero just before the payment loop starts.
        Dim intCurrItem As Integer
        Dim Operation As New SyncLogOperation(g_constPaymentToValnevik)
        Dim dtAccountReceivablePayment As DataTable
        Dim dtCustomer As clsDbCustomer.clsDtCustomer
        Dim intItemCount As Integer
        Dim ValnevikCustomers As List(Of clsValnevik.ValnevikCustomer)
        Dim ValnevikCustomer As clsValnevik.ValnevikCustomer
        Dim ValnevikSale As clsValnevik.ValnevikSale


        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cnValnevik As OdbcConnection = clsValnevikInterface.GetOdbcConnection(True)
                    cnValnevik.Open()
                    ' Customers, account payments and VALNEVIK customers are all loaded before
                    ' IncludePayments is checked.
                    dtCustomer = clsDbCustomer.GetDataTable(cn)
                    dtAccountReceivablePayment = clsDbTenderEntry.GetAccountReceivablePayment(cn)
                    ValnevikCustomers = clsValnevik.ReadCustomers(cnValnevik)
                    If Settings.IncludePayments Then
                        intItemCount = dtAccountReceivablePayment.Rows.Count
                        ' Declared outside the loop so the catch for a failed row can still name
                        ' the RMS transaction and the VALNEVIK invoice in its message.
                        Dim strTransactionNumber As String = ""
                        Dim strInvoiceNumber As String = ""

                        intCurrItem = 0
                        For Each drAccountRecievablePayment As DataRow In dtAccountReceivablePayment.Rows
                            Try

                                Dim bolPaymentFound As Boolean = False
                                Dim ValnevikPayment As New clsValnevik.ValnevikPayment
                                ' The row's ID is the key used to set MRSUploaded on the account
                                ' receivable history once the payment is written, so that row is
                                ' not returned again as a pending payment.
                                Dim intId As Integer = drAccountRecievablePayment("ID")
                                Dim intRMSCustomerID As Integer = drAccountRecievablePayment("CustomerID")
                                Dim strRMSTenderType As String = drAccountRecievablePayment("RMSTenderType")
                                strTransactionNumber = drAccountRecievablePayment("TransactionNumber")

                                ' Appending an empty string turns a null invoice number into an
                                ' empty string, so the blank check below also catches payments
                                ' with no VALNEVIK invoice number.
                                strInvoiceNumber = drAccountRecievablePayment("ValneVikInvoiceNumber") & ""
                                Dim PaymentDate As Date = drAccountRecievablePayment("PaymentDate")
                                ' VALNEVIK receives the amount without its sign, whichever sign RMS
                                ' stored.
                                ValnevikPayment.PaymentAmount = Math.Abs(drAccountRecievablePayment("Amount"))

                                ValnevikSale = New clsValnevik.ValnevikSale
                                'Populate ValneVikInvoiceNumber
                                If strInvoiceNumber.Trim <> "" Then
                                    ValnevikSale.InvoiceNum = strInvoiceNumber
                                Else
                                    ' With no stored VALNEVIK invoice number, the payment is sent
                                    ' against the invoice number SyncSalesToValnevik gave the
                                    ' original RMS transaction.
                                    ValnevikSale.InvoiceNum = Settings.ValnevikInvoiceNumberPrefix & strTransactionNumber
                                End If
                                ' Copied back so an error message for this row reports the invoice
                                ' number actually used, not the empty value read from the row.
                                strInvoiceNumber = ValnevikSale.InvoiceNum
                                ValnevikSale.SaleDate = PaymentDate
                                ValnevikSale.CustomerPO = ""

                                'Populate RMS Customer
                                If intRMSCustomerID = 0 Then
                                    ValnevikSale.CustomerName = Settings.ValnevikCashSaleCustomer
                                Else
                                    Dim drCustomer As clsDbCustomer.clsDrCustomer
                                    drCustomer = clsDbCustomer.LookupDataRowFromTable(dtCustomer, New SqlParameter("@ID", intRMSCustomerID))
                                    ValnevikCustomer = clsValnevik.ValnevikCustomer.GetCustomerFromListByName(ValnevikCustomers, drCustomer.Company)
                                    If ValnevikCustomer Is Nothing Then
                                        ValnevikSale.CustomerName = Settings.ValnevikCashSaleCustomer
                                    Else
                                        ' Here the VALNEVIK spelling of the name is used, taken
                                        ' from the matched customer record.
                                        ValnevikSale.CustomerName = ValnevikCustomer.CompanyName
                                    End If
                                End If

                                'Populate Other Data
                                For Each strRMSTenderTpe As String In Settings.RmsTenderTypes
                                    Dim strTenderChunk() As String = strRMSTenderTpe.Split(",")
                                    If strTenderChunk.Length > 2 Then
                                        Dim strTenderName As String = strTenderChunk(0).Trim
                                        Dim strTenderAcNo As String = strTenderChunk(1).Replace("-", "").Trim

                                        If strTenderName.ToLower = strRMSTenderType.Trim.ToLower Then
                                            ValnevikPayment.DepositAccountNo = Integer.Parse(strTenderAcNo)
                                            bolPaymentFound = True
                                            Exit For
                                        End If
                                    End If
                                Next
                                If Not bolPaymentFound Then
                                    Try
                                        ' Dashes are removed before conversion, so a default of
                                        ' "1-1100" becomes 11100.
                                        ValnevikPayment.DepositAccountNo = CInt(Settings.DefaultDepositAccountNo.Replace("-", "").Trim)
                                    Catch ex As Exception
                                        Operation.Errors.Add(New SyncLogError("Payment", "Error: Please correct the default deposit account in configuration"))
                                        ' This Exit For leaves the payment loop, not the tender
                                        ' loop. One unreadable default account logs a single error
                                        ' and sends none of the remaining payments.
                                        Exit For
                                    End Try

                                End If

                                ValnevikSale.Payment = ValnevikPayment
                                ' The payment goes to VALNEVIK first, and the history row is
                                ' flagged afterwards. A write that throws leaves the flag False,
                                ' so the payment is offered again on the next run.
                                clsValnevik.WriteReceivePayment(cnValnevik, ValnevikSale, strTransactionNumber)
                                clsDbAccountReceivableHistory.Update(cn, intId, New SqlParameter("@MRSUploaded", True))
                                Operation.Items.Add(New SyncLogItem("Received Payment", ValnevikSale.InvoiceNum, ValnevikSale.CustomerName, ValnevikSale.CustomerPO, ValnevikPayment.PaymentAmount))
                            Catch ex As Exception
                                ' The message names both sides, e.g. "RMS: 1234 - ValneVik: R1234.
                                ' Error: ...".
                                Operation.Errors.Add(New SyncLogError("Received Payment", "RMS: " & strTransactionNumber & " - ValneVik: " & strInvoiceNumber & ". Error: " & ex.Message))
                            End Try

                            ' Progress advances for every payment row, whether it succeeded or
                            ' not.
                            intCurrItem += 1
                            objSync.UpdateProgress(intCurrItem, intItemCount)
                        Next

                    End If
                    cnValnevik.Close()
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            Operation.Errors.Add(New SyncLogError("", "Error: " & ex.Message))
        End Try

        Return Operation


    End Function


    ''' <summary>
    ''' Sends purchase-order quantities that RMS has received beyond what VALNEVIK already holds, as one
    ''' VALNEVIK purchase per order.
    ''' </summary>
    Public Function SyncPurchasesToValnevik(ByVal objSync As frmSync) As SyncLogOperation

        Dim dtPurchaseOrderEntry As clsDbPurchaseOrderEntry.clsDtPurchaseOrderEntry
        ' dtPurchaseOrderEntry holds every entry and is loaded once. dtOrderEntry is the subset
        ' for the order being processed.
        Dim dtOrderEntry As clsDbPurchaseOrderEntry.clsDtPurchaseOrderEntry
        Dim dtItem As clsDbItem.clsDtItem
        Dim dtSupplier As clsDbSupplier.clsDtSupplier
        Dim dtPurchaseOrder As clsDbPurchaseOrder.clsDtPurchaseOrder
        Dim drSupplier As clsDbSupplier.clsDrSupplier
        Dim drItem As clsDbItem.clsDrItem
        Dim drPurchaseOrderEntry As clsDbPurchaseOrderEntry.clsDrPurchaseOrderEntry
        Dim drPurchaseOrder As clsDbPurchaseOrder.clsDrPurchaseOrder

        Dim decTotalPurchaseOrderValue As Decimal
        Dim intPurchaseOrderCount As Integer
        Dim intCurrentPurchaseOrderCount As Integer
        Dim IntPurchaseOrderID As Integer
        Dim PurchaseOrderIDList As New List(Of Integer)
        ' Maps an entry ID to the value stored back as ValnevikQuantityReceived. It is cleared for
        ' each order and filled only for lines added to that order's purchase.
        Dim dictQuantityReceivedByEntryID As New Dictionary(Of Integer, Single)

        Dim ValnevikItem As clsValnevik.ValnevikItem
        Dim ValnevikPurchase As clsValnevik.ValnevikPurchase


        Dim Operation As New SyncLogOperation(g_constPurchasesToValnevik)


        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cnValnevik As OdbcConnection = clsValnevikInterface.GetOdbcConnection(True)
                    cnValnevik.Open()

                    dtItem = clsDbItem.GetDataTable(cn)
                    dtSupplier = clsDbSupplier.GetDataTable(cn)
                    dtPurchaseOrder = clsDbPurchaseOrder.GetDataTable(cn)

                    ' All purchase-order entries are read once and filtered in memory, both to
                    ' find the orders and to get each order's lines.
                    dtPurchaseOrderEntry = clsDbPurchaseOrderEntry.GetDataTable()
                    dtPurchaseOrder = clsDbPurchaseOrder.GetDataTable()
                    ' Collects, in order of first appearance, each purchase order with at least
                    ' one line whose QuantityReceivedToDate is above ValnevikQuantityReceived.
                    ' Contains keeps every order ID in the list only once.
                    For Each drPurchaseOrderEntry In dtPurchaseOrderEntry.Rows
                        If drPurchaseOrderEntry.QuantityReceivedToDate > drPurchaseOrderEntry.ValnevikQuantityReceived AndAlso _
                        Not PurchaseOrderIDList.Contains(drPurchaseOrderEntry.PurchaseOrderID) Then
                            PurchaseOrderIDList.Add(drPurchaseOrderEntry.PurchaseOrderID)

                        End If
                    Next
                    ' The number of orders with new receipts is the total for progress, not the
                    ' number of entries.
                    intPurchaseOrderCount = PurchaseOrderIDList.Count
                    intCurrentPurchaseOrderCount = 0

                    For Each IntPurchaseOrderID In PurchaseOrderIDList
                        Try
                            ' Cleared first so quantities from the previous order are never
                            ' written against this one.
                            dictQuantityReceivedByEntryID.Clear()
                            decTotalPurchaseOrderValue = 0
                            drPurchaseOrder = clsDbPurchaseOrder.LookupDataRowFromTable(dtPurchaseOrder, _
                             New SqlParameter("@ID", IntPurchaseOrderID))

                            dtOrderEntry = clsDbPurchaseOrderEntry.LookupDataTableFromTable(dtPurchaseOrderEntry, _
                             New SqlParameter("@PurchaseOrderID", IntPurchaseOrderID))

                            ' An order ID with no purchase-order row or no entry table is passed
                            ' over silently, with no log entry and no progress step.
                            If Not drPurchaseOrder Is Nothing AndAlso _
                            Not dtOrderEntry Is Nothing Then

                                ' A purchase needs a known supplier. Without one the order is
                                ' logged as an error and counted as skipped, and its lines are
                                ' left to be tried again.
                                drSupplier = clsDbSupplier.LookupDataRowFromTable(dtSupplier, _
                                New SqlParameter("@ID", drPurchaseOrder.SupplierID))

                                If Not drSupplier Is Nothing Then
                                    ValnevikPurchase = New clsValnevik.ValnevikPurchase
                                    ValnevikPurchase.PurchaseDate = drPurchaseOrder.LastUpdated
                                    ValnevikPurchase.FreightPrice = 0
                                    ' VALNEVIK sees the RMS PO number after ValnevikPurchaseNumberPrefix,
                                    ' and the order's LastUpdated as the purchase date.
                                    ValnevikPurchase.CustomerPO = Settings.ValnevikPurchaseNumberPrefix & drPurchaseOrder.PONumber
                                    ValnevikPurchase.ShippingAddress = ""
                                    ValnevikPurchase.SupplierName = drSupplier.SupplierName
                                    ValnevikPurchase.Comment = "Downloaded from RMS"
                                    For Each drPurchaseOrderEntry In dtOrderEntry.Rows
                                        ' Lines with nothing new are left out of the purchase and
                                        ' keep their stored ValnevikQuantityReceived.
                                        If drPurchaseOrderEntry.QuantityReceivedToDate > drPurchaseOrderEntry.ValnevikQuantityReceived Then
                                            drItem = clsDbItem.LookupDataRowFromTable(dtItem, New SqlParameter("@ID", drPurchaseOrderEntry.ItemID))
                                            If Not drItem Is Nothing Then
                                                ValnevikItem = New clsValnevik.ValnevikItem
                                                ValnevikItem.ItemNumber = Settings.ValnevikSaleProduct
                                                ValnevikItem.ItemDescription = drItem.ItemLookupCode & " - " & drItem.Description
                                                ValnevikItem.ItemQuantity = drPurchaseOrderEntry.QuantityReceived + drPurchaseOrderEntry.QuantityReceivedToDate - drPurchaseOrderEntry.ValnevikQuantityReceived
                                                ValnevikItem.ItemExPriceEach = drPurchaseOrderEntry.Price
                                                ' Purchase lines go to VALNEVIK without GST and, like
                                                ' sales, under the single ValnevikSaleProduct item.
                                                ValnevikItem.Gst = False
                                                ValnevikPurchase.Items.Add(ValnevikItem)

                                                dictQuantityReceivedByEntryID.Add(drPurchaseOrderEntry.ID, drPurchaseOrderEntry.QuantityReceived + drPurchaseOrderEntry.QuantityReceivedToDate)

                                                ' The order value is price times quantity with no
                                                ' tax added. It is used only in the log item.
                                                decTotalPurchaseOrderValue += ValnevikItem.ItemExPriceEach * ValnevikItem.ItemQuantity
                                            End If
                                        End If
                                    Next

                                    ' WritePurchase is called only for orders with at least one
                                    ' line. Each written order adds one log item and one inserted
                                    ' record.
                                    If ValnevikPurchase.Items.Count > 0 Then
                                        clsValnevik.WritePurchase(cnValnevik, ValnevikPurchase)
                                        Operation.Items.Add(New SyncLogItem("Added", "", ValnevikPurchase.SupplierName, ValnevikPurchase.CustomerPO, decTotalPurchaseOrderValue))
                                        Operation.RecordsInserted += 1
                                    End If
                                    ' dictQuantityReceivedByEntryID holds exactly the lines added to the purchase,
                                    ' so it is empty when nothing was written. The quantities are
                                    ' stored only after WritePurchase returns, so a failed write
                                    ' leaves them to be sent again.
                                    For Each kvp As KeyValuePair(Of Integer, Single) In dictQuantityReceivedByEntryID
                                        clsDbPurchaseOrderEntry.Update(cn, kvp.Key, New SqlParameter("@ValnevikQuantityReceived", kvp.Value))
                                    Next
                                Else
                                    ' Logged under the RMS purchase order ID. Nothing is stored,
                                    ' so the order is picked up again on the next run.
                                    Operation.Errors.Add(New SyncLogError("Purchase ID " & IntPurchaseOrderID, "Supplier not found."))
                                    Operation.RecordsSkipped += 1
                                End If
                                ' Progress advances for every order found, whether or not a
                                ' purchase was written.
                                intCurrentPurchaseOrderCount += 1
                                objSync.UpdateProgress(intCurrentPurchaseOrderCount, intPurchaseOrderCount)
                            End If
                        Catch ex As Exception
                            ' A failure in one order, such as a rejected write, is logged under
                            ' its ID, and the loop goes on with the next order.
                            Operation.Errors.Add(New SyncLogError("Purchase ID " & IntPurchaseOrderID, "Error: " & ex.Message))
                        End Try
                    Next

                    cnValnevik.Close()
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            Operation.Errors.Add(New SyncLogError("", "Error: " & ex.Message))
        End Try
        Return Operation

    End Function

    ''' <summary>
    ''' Sends the RMS items that VALNEVIK does not hold yet, matched on the item number (the RMS
    ''' ItemLookupCode), to VALNEVIK as items with their description and the income account
    ''' ValnevikItemIncomeAccount. Items VALNEVIK already holds are counted as skipped. A failing item
    ''' is logged under its item number and the loop goes on.
    ''' </summary>
    Public Function SyncItemsToValnevik(ByVal objSync As frmSync) As SyncLogOperation

        Dim dtItem As clsDbItem.clsDtItem
        Dim drItem As clsDbItem.clsDrItem
        Dim intItemCount As Integer
        ' Not given a value, so it starts at the Integer default of zero.
        Dim intCurrItem As Integer
        Dim ValnevikItems As List(Of clsValnevik.ValnevikItem)
        Dim ValnevikItem As clsValnevik.ValnevikItem

        Dim Operation As New SyncLogOperation(g_constItemsToValnevik)
        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cnValnevik As OdbcConnection = clsValnevikInterface.GetOdbcConnection(True)
                    cnValnevik.Open()

                    dtItem = clsDbItem.GetDataTable(cn)
                    ' The VALNEVIK item list is read once and grows as items are added, so the
                    ' check before each write also sees items created earlier in this run.
                    ValnevikItems = clsValnevik.ReadItems(cnValnevik)
                    intItemCount = dtItem.Rows.Count
                    For Each drItem In dtItem.Rows
                        Try
                            ' Every RMS item is checked, and only those with no VALNEVIK item of
                            ' the same number are written.
                            If clsValnevik.ValnevikItem.GetItemFromListByNumber(ValnevikItems, drItem.ItemLookupCode) Is Nothing Then
                                ValnevikItem = New clsValnevik.ValnevikItem
                                ValnevikItem.ItemNumber = drItem.ItemLookupCode
                                ValnevikItem.ItemDescription = drItem.Description
                                ValnevikItem.IncomeAccount = Settings.ValnevikItemIncomeAccount
                                ' The item is added to the list only after WriteItem returns. If
                                ' the write throws, the number stays absent from the list.
                                clsValnevik.WriteItem(cnValnevik, ValnevikItem)
                                ' The new item joins the list, so a second RMS item with the same
                                ' number is skipped.
                                ValnevikItems.Add(ValnevikItem)

                                Operation.Items.Add(New SyncLogItem("Added", drItem.ItemLookupCode, drItem.Description, ""))
                                Operation.RecordsInserted += 1
                            Else
                                Operation.RecordsSkipped += 1
                            End If

                        Catch ex As Exception
                            ' Logged under the RMS lookup code, and the loop carries on with the
                            ' next item.
                            Operation.Errors.Add(New SyncLogError(drItem.ItemLookupCode, "Error: " & ex.Message))
                        End Try

                        ' Progress advances for every RMS item, including those skipped or failed.
                        intCurrItem += 1
                        objSync.UpdateProgress(intCurrItem, intItemCount)
                    Next
                    cnValnevik.Close()
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            Operation.Errors.Add(New SyncLogError("", "Error: " & ex.Message))
        End Try
        Return Operation

    End Function


    ''' <summary>
    ''' Gives the configured account type and credit limit to every RMS customer whose AccountTypeID
    ''' or CreditLimit is zero or less. It returns no log and reports progress through the frmSync
    ''' form.
    ''' </summary>
    Public Sub MakeDefaultCustomerAccountType(ByVal objSync As frmSync)

        Dim intItemCount As Integer
        Dim intCurrItem As Integer = 0
        Dim dtCustomer As DataTable
        Dim drCustomerRow As DataRow
        Dim bolIsChangeDataNeeded As Boolean
        Dim decCreditLimit As Decimal
        Dim iID, iAt As Integer
        Dim paramList As List(Of SqlParameter)
        Try

            ' The whole customer table is loaded at once. Each customer that needs a change is
            ' then updated by its ID.
            dtCustomer = clsDbCustomer.GetDataTable()
            intItemCount = dtCustomer.Rows.Count
            For Each drCustomerRow In dtCustomer.Rows
                bolIsChangeDataNeeded = False
                iID = drCustomerRow("ID")
                iAt = drCustomerRow("AccountTypeID")
                decCreditLimit = drCustomerRow("CreditLimit")

                ' The two checks are independent. For example, AccountTypeID 3 with CreditLimit 0
                ' keeps type 3 and takes AccountCreditLimit as the limit. The update always sends
                ' both values.
                If iAt <= 0 Then
                    iAt = Settings.AccountTypeID
                    bolIsChangeDataNeeded = True
                End If
                If decCreditLimit <= 0 Then
                    decCreditLimit = Settings.AccountCreditLimit
                    bolIsChangeDataNeeded = True
                End If
                ' A customer is written only when at least one value was replaced, so customers
                ' that already have both values are not touched.
                If bolIsChangeDataNeeded Then
                    paramList = New List(Of SqlParameter)
                    paramList.Add(New SqlParameter("@AccountTypeID", iAt))
                    paramList.Add(New SqlParameter("@CreditLimit", decCreditLimit))
                    clsDbCustomer.Update(iID, paramList.ToArray)
                End If
                ' Progress counts each customer row handled, whether or not it needed an update.
                intCurrItem += 1
                objSync.UpdateProgress(intCurrItem, intItemCount)
            Next

        Catch ex As Exception

        End Try
    End Sub

End Module
