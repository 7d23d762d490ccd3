Imports ValtaVio.modSyncLog

''' <summary>
''' Synchronise (frmSync): the items and purchases steps, the run's log, the "Error!" path, and
''' the rules they rest on.
''' </summary>
<Collection("StandIns")>
Public Class SyncRunTests

    Private ReadOnly m_siStandIns As clsStandIns

    Public Sub New(ByVal siStandIns As clsStandIns)
        m_siStandIns = siStandIns
    End Sub

    ''' <summary>
    ''' Runs frmSync as the Synchronise button does and returns the log the summary showed, or
    ''' Nothing when no summary was shown.
    ''' </summary>
    Private Function RunSync() As SyncLog
        Dim slShown As SyncLog = Nothing
        RunSta(Sub()
                   Using frmRun As New ValtaVio.frmSync
                       frmRun.ShowDialog()
                   End Using
               End Sub,
               New Dictionary(Of String, Action(Of Form)) From {{"frmSummary", Sub(frmOpen)
                                                                               slShown = CType(frmOpen, ValtaVio.frmSummary).Log
                                                                               frmOpen.Close()
                                                                           End Sub}})
        Return slShown
    End Function

    Private Shared Sub SaveRun(ByVal strOperation As String, ByVal dtTimestamp As Date)
        Dim sloRun As New SyncLogOperation(strOperation) With {.Timestamp = dtTimestamp}
        sloRun.Items.Add(New SyncLogItem("Added", "INV1", "Harbour Cafe", "", 10D))
        SyncLocSave(sloRun)
    End Sub

    <Fact>
    Public Sub ItemsGoToValnevikWithTheIncomeAccountAndAreSkippedNextTime()
        Dim stSettings As ValtaVio.clsSettings = m_siStandIns.NewSettings()
        stSettings.SyncItems = ValtaVio.clsSettings.SyncType.ToVALNEVIK
        stSettings.ValnevikItemIncomeAccount = "4-2000"
        stSettings.DeleteOlderThan = 30
        SaveRun("SalesToValnevik", Date.Now.AddDays(-31))
        clsStandIns.RmsScalar("INSERT INTO [Item] ([ItemLookupCode], [Description]) VALUES ('A100', 'Widget')")

        Dim slFirst As SyncLog = RunSync()
        Dim slSecond As SyncLog = RunSync()

        Assert.Equal("Widget|4-2000", clsStandIns.CompanyScalar("SELECT ItemName || '|' || IncomeAccountNumber FROM Items WHERE ItemNumber = 'A100'"))
        Assert.Equal(1, slFirst.Entries.Single.RecordsInserted)
        Assert.Equal(0, slSecond.Entries.Single.RecordsInserted)
        Assert.Equal(1, slSecond.Entries.Single.RecordsSkipped)
        Assert.Equal(2, CInt(clsStandIns.CompanyScalar("SELECT COUNT(*) FROM Items")))
        ' The old run was pruned and only the first run, which added an item, was saved.
        Assert.Equal({"ItemsToValnevik"}, clsStandIns.RmsTable("SELECT [Operation] FROM [MRS_Sync]").Rows.Cast(Of DataRow).Select(Function(drRun) CStr(drRun(0))))
        Assert.Equal("A100", clsStandIns.RmsScalar("SELECT [InvoiceNumber] FROM [MRS_SyncItem]"))
    End Sub

    <Fact>
    Public Sub PurchasesSendOnlyTheReceivedQuantityNotYetSent()
        Dim stSettings As ValtaVio.clsSettings = m_siStandIns.NewSettings()
        stSettings.SyncPurchases = ValtaVio.clsSettings.SyncType.ToVALNEVIK
        stSettings.ValnevikPurchaseNumberPrefix = "P"
        stSettings.ValnevikSaleProduct = "RMS-SALE"
        clsStandIns.RmsScalar("INSERT INTO [Supplier] ([SupplierName]) VALUES ('Coastal Wholesale')")
        clsStandIns.RmsScalar("INSERT INTO [Item] ([ItemLookupCode], [Description]) VALUES ('A100', 'Widget')")
        clsStandIns.RmsScalar("INSERT INTO [PurchaseOrder] ([PONumber], [SupplierID]) VALUES ('PO-1', 1)")
        ' 8 received, 5 of them sent before: 3 go now. The second line has nothing new.
        clsStandIns.RmsScalar("INSERT INTO [PurchaseOrderEntry] ([PurchaseOrderID], [ItemID], [QuantityReceivedToDate], [ValnevikQuantityReceived], [Price]) VALUES (1, 1, 8, 5, 4)")
        clsStandIns.RmsScalar("INSERT INTO [PurchaseOrderEntry] ([PurchaseOrderID], [ItemID], [QuantityReceivedToDate], [ValnevikQuantityReceived], [Price]) VALUES (1, 1, 2, 2, 4)")

        Dim slFirst As SyncLog = RunSync()
        Dim slSecond As SyncLog = RunSync()

        Assert.Equal(12D, slFirst.Entries.Single.Items.Single.Total.Value)
        Assert.Equal("PPO-1", clsStandIns.CompanyScalar("SELECT PurchaseNumber FROM Purchases"))
        Assert.Equal(3.0, CDbl(clsStandIns.CompanyScalar("SELECT Quantity FROM PurchaseLines")))
        Assert.Equal(1, CInt(clsStandIns.CompanyScalar("SELECT COUNT(*) FROM PurchaseLines")))
        Assert.Equal(8.0, CDbl(clsStandIns.RmsScalar("SELECT [ValnevikQuantityReceived] FROM [PurchaseOrderEntry] WHERE [ID] = 1")))
        ' Nothing is left to send, so the second run shows no summary and writes nothing.
        Assert.Null(slSecond)
        Assert.Equal(1, CInt(clsStandIns.CompanyScalar("SELECT COUNT(*) FROM Purchases")))
    End Sub

    <Fact>
    Public Sub ADatabaseThatFailsEndsTheRunOnTheErrorPath()
        ValtaVio.modDeclarations.Settings = New ValtaVio.clsSettings With {.RmsConnectionString = "Data Source=127.0.0.1,1;Initial Catalog=RMS;User ID=sa;Password=x;Connect Timeout=2"}
        Dim strStatus As String = ""
        Dim strOperation As String = ""

        RunSta(Sub()
                   Using frmRun As New ValtaVio.frmSync
                       frmRun.Show()
                       Dim swWait As Stopwatch = Stopwatch.StartNew
                       Do While frmRun.lblStatus.Text <> "Error!" AndAlso swWait.Elapsed.TotalSeconds < 60
                           Application.DoEvents()
                           Threading.Thread.Sleep(50)
                       Loop
                       ' On the error path the window stays open with the message.
                       Assert.True(frmRun.Visible)
                       strStatus = frmRun.lblStatus.Text
                       strOperation = frmRun.lblOperation.Text
                   End Using
               End Sub, Nothing)

        Assert.Equal("Error!", strStatus)
        Assert.StartsWith("clsDbMRS_Sync.DeleteOlderThan:", strOperation)
    End Sub

    <Fact>
    Public Sub DeleteOlderThanRemovesOldRunsWithTheirItemsAndKeepsNewOnes()
        m_siStandIns.NewSettings()
        SaveRun("SalesToValnevik", Date.Now.AddDays(-11))
        SaveRun("PaymentToValnevik", Date.Now.AddDays(-9))

        ValtaVio.clsDbMRS_Sync.DeleteOlderThan(10)

        Assert.Equal({"PaymentToValnevik"}, clsStandIns.RmsTable("SELECT [Operation] FROM [MRS_Sync]").Rows.Cast(Of DataRow).Select(Function(drRun) CStr(drRun(0))))
        ' The old run's item went with it; the new run's item stays.
        Assert.Equal(1, CInt(clsStandIns.RmsScalar("SELECT COUNT(*) FROM [MRS_SyncItem] INNER JOIN [MRS_Sync] ON [MRS_Sync].[SyncID] = [MRS_SyncItem].[SyncID]")))
        Assert.Equal(1, CInt(clsStandIns.RmsScalar("SELECT COUNT(*) FROM [MRS_SyncItem]")))
    End Sub

    <Fact>
    Public Sub RemoveEmptyElementsAndLookupDataRow()
        Assert.Equal({"a", "b", ""}, ValtaVio.modDeclarations.RemoveEmptyElements({"a", "", Nothing, "b"}, 3))
        Assert.Equal({"a"}, ValtaVio.modDeclarations.RemoveEmptyElements({"", "a", "b"}, 1))

        Dim dtTable As New DataTable
        dtTable.Columns.Add("ID", GetType(Integer))
        dtTable.Columns.Add("Name", GetType(String))
        dtTable.Rows.Add(1, "Anna")
        dtTable.Rows.Add(2, "Tom")
        dtTable.Rows.Add(3, "Tom")

        Assert.Equal(3, ValtaVio.modDeclarations.LookupDataRow(dtTable, New ValtaVio.modDeclarations.LookupField("Name", "Tom"), New ValtaVio.modDeclarations.LookupField("ID", 3))("ID"))
        Assert.Equal(2, ValtaVio.modDeclarations.LookupDataRow(dtTable, New ValtaVio.modDeclarations.LookupField("Name", "Tom"))("ID"))
        Assert.Null(ValtaVio.modDeclarations.LookupDataRow(dtTable, New ValtaVio.modDeclarations.LookupField("Name", "Sam")))
        ' Boxed values compare by type too: a Long 1 does not find the Integer 1.
        Assert.Null(ValtaVio.modDeclarations.LookupDataRow(dtTable, New ValtaVio.modDeclarations.LookupField("ID", 1L)))
    End Sub

End Class
