Imports System.ComponentModel

''' <summary>
''' Sales and payments (frmSync, modOperations): RMS sales to VALNEVIK with their payments, VALNEVIK
''' sales back to RMS as receivables, and RMS account payments to VALNEVIK.
''' </summary>
<Collection("StandIns")>
Public Class SyncSalesTests

    Private ReadOnly m_stSettings As ValtaVio.clsSettings

    ''' <summary>
    ''' A new RMS database and company file, with a customer matching the sample's "Harbour Cafe",
    ''' an item on the sample's job J100, a serial-numbered item, a ship-to address, the sales rep
    ''' "Sam Lee"; the tender Cash is mapped to the deposit account 1-1180.
    ''' </summary>
    Public Sub New(ByVal siStandIns As clsStandIns)
        m_stSettings = siStandIns.NewSettings()
        With m_stSettings
            .SyncSales = ValtaVio.clsSettings.SyncType.ToVALNEVIK
            .IncludePayments = True
            .ValnevikSaleProduct = "RMS-SALE"
            .ValnevikCashSaleCustomer = "Cash Sales"
            .ValnevikInvoiceNumberPrefix = "R"
            .DefaultDepositAccountNo = "1-1110"
            .RmsTenderTypes.Add("Cash,1-1180,Cash Drawer")
            .UseBinLocationAsJobNumber = True
            .UseSalesRepAsSalesperson = True
        End With
        clsStandIns.RmsScalar("INSERT INTO [Customer] ([Company], [Address], [City], [State], [Zip], [Country], [AccountOpened], [LastVisit]) VALUES ('Harbour Cafe', '12 Quay Street', 'Sydney', 'NSW', '2000', 'Australia', '2026-01-01', '2026-12-01')")
        clsStandIns.RmsScalar("INSERT INTO [Customer] ([Company], [Address], [City], [State], [Zip], [Country], [AccountOpened], [LastVisit]) VALUES ('Corner Deli', '5 Side Lane', 'Manly', 'NSW', '2095', 'Australia', '2026-01-01', '2026-12-01')")
        clsStandIns.RmsScalar("INSERT INTO [Item] ([ItemLookupCode], [Description], [BinLocation], [Price]) VALUES ('A100', 'Widget', 'J100', 11)")
        clsStandIns.RmsScalar("INSERT INTO [Item] ([ItemLookupCode], [Description], [ItemType], [Price]) VALUES ('S200', 'Scanner', 1, 55)")
        clsStandIns.RmsScalar("INSERT INTO [Serial] ([ItemID], [SerialNumber]) VALUES (2, 'SN-0042')")
        clsStandIns.RmsScalar("INSERT INTO [SalesRep] ([Name]) VALUES ('Sam Lee')")
        clsStandIns.RmsScalar("INSERT INTO [Shipping] ([Address], [City], [State], [Zip], [Country]) VALUES ('9 Dock Road', 'Botany', 'NSW', '2019', 'Australia')")
    End Sub

    ''' <summary>
    ''' Adds an RMS sale of 2 of the item at 11 (tax 2 on the line; serial 1 for a serial-numbered
    ''' item) by the sales rep (0: none), paid with the given tenders, and returns its number.
    ''' </summary>
    Private Function AddSale(ByVal intCustomerID As Integer, ByVal intShipToID As Integer, ByVal intItemID As Integer, ByVal intSalesRepID As Integer, ByVal ParamArray atplTenders() As Tuple(Of String, Decimal)) As Integer
        clsStandIns.RmsScalar("INSERT INTO [Transaction] ([CustomerID], [ShipToID], [Time], [Total], [SalesTax], [ReferenceNumber]) VALUES (@CustomerID, @ShipToID, '2026-12-01 10:00:00', 22, 2, 'PO-7')",
            New SqlClient.SqlParameter("@CustomerID", intCustomerID), New SqlClient.SqlParameter("@ShipToID", intShipToID))
        Dim intTransactionNumber As Integer = CInt(clsStandIns.RmsScalar("SELECT MAX([TransactionNumber]) FROM [Transaction]"))
        clsStandIns.RmsScalar("INSERT INTO [TransactionEntry] ([TransactionNumber], [ItemID], [Price], [Quantity], [SalesTax], [SalesRepID], [DetailID]) VALUES (@TransactionNumber, @ItemID, 11, 2, 2, @SalesRepID, 1)",
            New SqlClient.SqlParameter("@TransactionNumber", intTransactionNumber), New SqlClient.SqlParameter("@ItemID", intItemID), New SqlClient.SqlParameter("@SalesRepID", intSalesRepID))
        For Each tplTender In atplTenders
            clsStandIns.RmsScalar("INSERT INTO [TenderEntry] ([TransactionNumber], [Description], [Amount]) VALUES (@TransactionNumber, @Description, @Amount)",
                New SqlClient.SqlParameter("@TransactionNumber", intTransactionNumber), New SqlClient.SqlParameter("@Description", tplTender.Item1), New SqlClient.SqlParameter("@Amount", tplTender.Item2))
        Next
        Return intTransactionNumber
    End Function

    ''' <summary>
    ''' Runs frmSync as the main window does and returns the log of the run (its steps, items and
    ''' errors); any summary window is closed.
    ''' </summary>
    Private Function RunSync() As ValtaVio.modSyncLog.SyncLog
        Dim slLog As ValtaVio.modSyncLog.SyncLog = Nothing
        Dim exFailure As Exception = Nothing
        RunSta(Sub()
                   Using frmRun As New ValtaVio.frmSync
                       ' The log is taken before frmSync's own handler runs: setting the worker
                       ' again after this handler puts the form's handlers behind it.
                       Dim bwWorker As BackgroundWorker = CallPrivate(frmRun, "get_m_bwWorker")
                       CallPrivate(frmRun, "set_m_bwWorker", New Object() {Nothing})
                       AddHandler bwWorker.RunWorkerCompleted,
                           Sub(objSender As Object, e As RunWorkerCompletedEventArgs)
                               ' On an error frmSync stays open showing it: it is closed after its handler.
                               exFailure = e.Error
                               If exFailure Is Nothing Then slLog = e.Result Else frmRun.BeginInvoke(New MethodInvoker(AddressOf frmRun.Close))
                           End Sub
                       CallPrivate(frmRun, "set_m_bwWorker", bwWorker)
                       frmRun.ShowDialog()
                   End Using
               End Sub, New Dictionary(Of String, Action(Of Form)) From {{"frmSummary", Sub(frmOpen) frmOpen.Close()}})
        If exFailure IsNot Nothing Then Throw New ApplicationException("frmSync: " & exFailure.Message, exFailure)
        Return slLog
    End Function

    Private Shared Function Errors(ByVal slLog As ValtaVio.modSyncLog.SyncLog) As String
        Return String.Join(" | ", slLog.Entries.SelectMany(Function(sloOperation) sloOperation.Errors).Select(Function(sleError) sleError.Identifier & ": " & sleError.Message))
    End Function

    ''' <summary>
    ''' The rows of a company-file query, each as its columns joined by "|".
    ''' </summary>
    Private Shared Function CompanyRows(ByVal strSql As String) As String
        Dim dtRows As New DataTable
        Using ocConnection As Odbc.OdbcConnection = ValtaVio.clsValnevikInterface.GetOdbcConnection(False)
            Using odaAdapter As New Odbc.OdbcDataAdapter(strSql, ocConnection)
                odaAdapter.Fill(dtRows)
            End Using
        End Using
        Return String.Join(" / ", dtRows.Rows.Cast(Of DataRow).Select(Function(drRow) String.Join("|", drRow.ItemArray)))
    End Function

    Private Shared Function Uploaded() As String
        Return String.Join(",", clsStandIns.RmsTable("SELECT [MRSUploaded] FROM [Transaction] ORDER BY [TransactionNumber]").Rows.Cast(Of DataRow).Select(Function(drRow) drRow(0).ToString))
    End Function

    <Fact>
    Public Sub ASaleGoesToValnevikWithItsPaymentOnce()
        AddSale(1, 1, 1, 1, Tuple.Create("Cash", 22D))

        Dim slLog As ValtaVio.modSyncLog.SyncLog = RunSync()

        Assert.True(Errors(slLog) = "", Errors(slLog))
        Assert.Equal("R1|2|PO-7|9 Dock Road|Botany  NSW  2019|Australia|1|22|22|0", CompanyRows("SELECT InvoiceNumber, CardRecordID, CustomerPONumber, ShipToAddressLine1, ShipToAddressLine2, ShipToAddressLine3, SalespersonID, TotalAmount, AmountPaid, OutstandingBalance FROM Sales"))
        Assert.Equal("RMS-SALE|A100 - Widget|2|10|2|J100", CompanyRows("SELECT ItemNumber, Description, Quantity, UnitPriceExTax, TaxAmount, JobNumber FROM SaleLines"))
        Assert.Equal("1-1180|22", CompanyRows("SELECT DepositAccountNumber, AmountApplied FROM CustomerPayments"))
        Assert.Equal("True", Uploaded())

        RunSync()

        Assert.Equal("1", CompanyRows("SELECT COUNT(*) FROM Sales"))
        Assert.Equal("1", CompanyRows("SELECT COUNT(*) FROM CustomerPayments"))
    End Sub

    <Fact>
    Public Sub ATransactionFailingItsJobOrEmployeeCheckStaysUnsentUntilBothExist()
        clsStandIns.RmsScalar("INSERT INTO [Item] ([ItemLookupCode], [Description], [BinLocation], [Price]) VALUES ('B300', 'Bracket', 'J999', 11)")
        clsStandIns.RmsScalar("INSERT INTO [SalesRep] ([Name]) VALUES ('Pat Doe')")
        AddSale(1, 0, 3, 1, Tuple.Create("Cash", 22D))
        AddSale(1, 0, 1, 2, Tuple.Create("Cash", 22D))

        Dim slLog As ValtaVio.modSyncLog.SyncLog = RunSync()

        Assert.Equal("Bracket: VALNEVIK Job 'J999' does not exist; transaction skipped. | Widget: VALNEVIK Employee 'Pat Doe' does not exist; transaction skipped.", Errors(slLog))
        Assert.Equal("0", CompanyRows("SELECT COUNT(*) FROM Sales"))
        Assert.Equal("False,False", Uploaded())

        clsStandIns.CompanyExecute("INSERT INTO Jobs (JobNumber) VALUES ('J999')")
        clsStandIns.CompanyExecute("INSERT INTO Employees (FirstName, LastName) VALUES ('Pat', 'Doe')")
        slLog = RunSync()

        Assert.True(Errors(slLog) = "", Errors(slLog))
        Assert.Equal("R1|J999 / R2|J100", CompanyRows("SELECT s.InvoiceNumber, l.JobNumber FROM Sales s JOIN SaleLines l ON l.SaleID = s.SaleID ORDER BY s.SaleID"))
        Assert.Equal("True,True", Uploaded())
    End Sub

    <Fact>
    Public Sub TendersArePaidByTheirMappingOrTogetherAsACashSale()
        ' A mapping needs three parts: the two-part entry for Cheque is passed over.
        m_stSettings.RmsTenderTypes.Add(" EFTPOS , 1-1110 , Cheque Account")
        m_stSettings.RmsTenderTypes.Add("Cheque,1-1190")
        m_stSettings.RmsAccountPaymentTypes.Add("On Account")
        AddSale(1, 0, 1, 0, Tuple.Create("Cash", 10D), Tuple.Create("eftpos", 12D))
        AddSale(1, 0, 1, 0, Tuple.Create("Cheque", 13D), Tuple.Create("Voucher", 2D), Tuple.Create("On Account", 7D))

        Dim slLog As ValtaVio.modSyncLog.SyncLog = RunSync()

        Assert.True(Errors(slLog) = "", Errors(slLog))
        ' The sale paid with two mapped tenders is written once and receives both payments; the
        ' other is paid with the sum of its tenders but the store account one.
        Assert.Equal("R1|22|22|0 / R2|22|15|7", CompanyRows("SELECT InvoiceNumber, TotalAmount, AmountPaid, OutstandingBalance FROM Sales ORDER BY SaleID"))
        Assert.Equal("1|1-1180|10 / 1|1-1110|12", CompanyRows("SELECT SaleID, DepositAccountNumber, AmountApplied FROM CustomerPayments ORDER BY PaymentID"))
    End Sub

    <Fact>
    Public Sub CustomersMatchByCompanyElseTheCashSaleCustomerIsUsed()
        AddSale(1, 0, 2, 0)
        AddSale(2, 0, 1, 0)
        AddSale(0, 0, 1, 0)

        Dim slLog As ValtaVio.modSyncLog.SyncLog = RunSync()

        Assert.Equal("Warning: VALNEVIK Customer 'Corner Deli' does not exist. ""Cash Sales"" has been used", Errors(slLog))
        Assert.Equal("R1|Harbour Cafe||12 Quay Street|S200 - Scanner (SN-0042) / R2|Cash Sales|Imported Corner Deli|5 Side Lane|A100 - Widget / R3|Cash Sales|||A100 - Widget",
                     CompanyRows("SELECT s.InvoiceNumber, c.Name, s.Memo, s.ShipToAddressLine1, l.Description FROM Sales s JOIN Customers c ON c.CardRecordID = s.CardRecordID JOIN SaleLines l ON l.SaleID = s.SaleID ORDER BY s.SaleID"))

        ' With "All transactions" every sale goes to the cash-sale customer.
        m_stSettings.UseDefaultCustomer = True
        AddSale(1, 0, 1, 0)
        RunSync()

        Assert.Equal("R4|Cash Sales|Imported Harbour Cafe", CompanyRows("SELECT s.InvoiceNumber, c.Name, s.Memo FROM Sales s JOIN Customers c ON c.CardRecordID = s.CardRecordID WHERE s.SaleID = 4"))
    End Sub

    <Fact>
    Public Sub ReceivablesFollowTheOpenValnevikSalesAndTheirHistoryByRowCount()
        m_stSettings.SyncSales = ValtaVio.clsSettings.SyncType.ToRMS
        m_stSettings.IncludePayments = False
        clsStandIns.RmsScalar("UPDATE [Customer] SET [ValneVikRecordID] = 2 WHERE [ID] = 1")
        clsStandIns.CompanyExecute("INSERT INTO Sales (InvoiceNumber, CardRecordID, SaleDate, TotalTax, TotalAmount, OutstandingBalance) VALUES ('V500', 2, '2026-11-30 00:00:00', 5, 55, 55)")
        clsStandIns.CompanyExecute("INSERT INTO Sales (InvoiceNumber, CardRecordID, SaleDate, TotalTax, TotalAmount, OutstandingBalance) VALUES ('V501', 1, '2026-11-30 00:00:00', 1, 11, 11)")

        ' No history: a receivable, its transaction and one history row for the balance.
        RunSync()

        Assert.Equal("1|ValneVik V500|55.0000|5.0000|True", String.Join("|", clsStandIns.RmsTable("SELECT [CustomerID], [ReferenceNumber], [Total], [SalesTax], [MRSUploaded] FROM [Transaction]").Rows(0).ItemArray))
        Assert.Equal("1|V500|55.0000|55.0000", String.Join("|", clsStandIns.RmsTable("SELECT [TransactionNumber], [ValneVikInvoiceNumber], [OriginalAmount], [Balance] FROM [AccountReceivable]").Rows(0).ItemArray))
        Assert.Equal(1, clsStandIns.RmsTable("SELECT * FROM [AccountReceivable]").Rows.Count)

        ' One row: it takes the new balance, as the receivable does.
        clsStandIns.CompanyExecute("UPDATE Sales SET OutstandingBalance = 40")
        RunSync()

        Assert.Equal("40.0000|40.0000|40.0000", String.Join("|", clsStandIns.RmsTable("SELECT ar.[OriginalAmount], ar.[Balance], arh.[Amount] FROM [AccountReceivable] ar JOIN [AccountReceivableHistory] arh ON arh.[AccountReceivableID] = ar.[ID]").Rows(0).ItemArray))

        ' Two rows summing to zero: the latest is marked not uploaded, so its payment goes again.
        clsStandIns.RmsScalar("INSERT INTO [AccountReceivableHistory] ([AccountReceivableID], [Amount], [PaymentID], [Date], [MRSUploaded]) VALUES (1, -40, 7, '2026-12-02', 1)")
        RunSync()

        Assert.Equal("40.0000|False / -40.0000|False", String.Join(" / ", clsStandIns.RmsTable("SELECT [Amount], [MRSUploaded] FROM [AccountReceivableHistory] ORDER BY [ID]").Rows.Cast(Of DataRow).Select(Function(drRow) String.Join("|", drRow.ItemArray))))
    End Sub

    <Fact>
    Public Sub AccountPaymentsGoToTheirDepositAccountAndABadDefaultStopsTheRest()
        m_stSettings.SyncSales = ValtaVio.clsSettings.SyncType.None
        m_stSettings.DefaultDepositAccountNo = "1-11x0"
        clsStandIns.CompanyExecute("INSERT INTO Sales (InvoiceNumber, CardRecordID, SaleDate, TotalAmount, OutstandingBalance) VALUES ('V500', 2, '2026-11-30 00:00:00', 55, 55)")
        clsStandIns.RmsScalar("INSERT INTO [AccountReceivable] ([CustomerID], [TransactionNumber], [OriginalAmount], [Balance], [ValneVikInvoiceNumber]) VALUES (1, 9, 55, 55, 'V500')")
        For Each objPayment In {New With {.ID = 7, .Tender = "Cash", .Amount = 20D}, New With {.ID = 8, .Tender = "Cheque", .Amount = 5D}, New With {.ID = 9, .Tender = "Cash", .Amount = 3D}}
            clsStandIns.RmsScalar("INSERT INTO [AccountReceivableHistory] ([AccountReceivableID], [Amount], [PaymentID], [Date]) VALUES (1, @Amount, @PaymentID, '2026-12-02')",
                New SqlClient.SqlParameter("@Amount", -objPayment.Amount), New SqlClient.SqlParameter("@PaymentID", objPayment.ID))
            clsStandIns.RmsScalar("INSERT INTO [TenderEntry] ([PaymentID], [Description], [Amount]) VALUES (@PaymentID, @Description, @Amount)",
                New SqlClient.SqlParameter("@PaymentID", objPayment.ID), New SqlClient.SqlParameter("@Description", objPayment.Tender), New SqlClient.SqlParameter("@Amount", objPayment.Amount))
        Next

        Dim slLog As ValtaVio.modSyncLog.SyncLog = RunSync()

        Assert.Equal("Payment: Error: Please correct the default deposit account in configuration", Errors(slLog))
        Assert.Equal("1-1180|20", CompanyRows("SELECT DepositAccountNumber, AmountApplied FROM CustomerPayments"))
        Assert.Equal("True,False,False", String.Join(",", clsStandIns.RmsTable("SELECT [MRSUploaded] FROM [AccountReceivableHistory] ORDER BY [ID]").Rows.Cast(Of DataRow).Select(Function(drRow) drRow(0).ToString)))

        ' A tender with no mapping goes to the default deposit account.
        m_stSettings.DefaultDepositAccountNo = "1-1110"
        slLog = RunSync()

        Assert.True(Errors(slLog) = "", Errors(slLog))
        Assert.Equal("1-1180|20 / 1-1110|5 / 1-1180|3", CompanyRows("SELECT DepositAccountNumber, AmountApplied FROM CustomerPayments ORDER BY PaymentID"))
        Assert.Equal("27", CompanyRows("SELECT OutstandingBalance FROM Sales"))
    End Sub

    <Fact>
    Public Sub AnAccountPaymentPaidWithTwoTendersIsSentOnce()
        m_stSettings.SyncSales = ValtaVio.clsSettings.SyncType.None
        clsStandIns.CompanyExecute("INSERT INTO Sales (InvoiceNumber, CardRecordID, SaleDate, TotalAmount, OutstandingBalance) VALUES ('V500', 2, '2026-11-30 00:00:00', 55, 55)")
        clsStandIns.RmsScalar("INSERT INTO [AccountReceivable] ([CustomerID], [TransactionNumber], [OriginalAmount], [Balance], [ValneVikInvoiceNumber]) VALUES (1, 9, 55, 55, 'V500')")
        clsStandIns.RmsScalar("INSERT INTO [AccountReceivableHistory] ([AccountReceivableID], [Amount], [PaymentID], [Date]) VALUES (1, -20, 7, '2026-12-02')")
        clsStandIns.RmsScalar("INSERT INTO [TenderEntry] ([PaymentID], [Description], [Amount]) VALUES (7, 'Cash', 15)")
        clsStandIns.RmsScalar("INSERT INTO [TenderEntry] ([PaymentID], [Description], [Amount]) VALUES (7, 'Cheque', 5)")

        Dim slLog As ValtaVio.modSyncLog.SyncLog = RunSync()

        Assert.True(Errors(slLog) = "", Errors(slLog))
        Assert.Equal("1-1180|20", CompanyRows("SELECT DepositAccountNumber, AmountApplied FROM CustomerPayments"))
        Assert.Equal("35", CompanyRows("SELECT OutstandingBalance FROM Sales"))
    End Sub

End Class
