Imports ValtaVio.modSyncLog

''' <summary>
''' The main window (frmMain) and the summary of a saved run (frmSummary.LoadSync).
''' </summary>
<Collection("StandIns")>
Public Class MainWindowTests

    Private ReadOnly m_siStandIns As clsStandIns

    Public Sub New(ByVal siStandIns As clsStandIns)
        m_siStandIns = siStandIns
    End Sub

    Private Shared Function SaveRun(ByVal strOperation As String, ByVal dtTimestamp As Date, ByVal ParamArray asliItems() As SyncLogItem) As Integer
        Dim sloRun As New SyncLogOperation(strOperation) With {.Timestamp = dtTimestamp}
        sloRun.Items.AddRange(asliItems)
        SyncLocSave(sloRun)
        Return sloRun.SyncID
    End Function

    <Fact>
    Public Sub ASavedRunReadsBackIntoTheSummaryAndARunWithErrorsOpensOnErrors()
        m_siStandIns.NewSettings()
        Dim intSyncID As Integer = SaveRun("PurchasesToValnevik", Date.Now, New SyncLogItem("Added", "", "Coastal Wholesale", "PPO-1", 12D), New SyncLogItem("Added", "", "Coastal Wholesale", "PPO-2", 3.5D))
        Dim sloFailed As New SyncLogOperation("SalesToValnevik")
        sloFailed.Items.Add(New SyncLogItem("Added", "INV1", "Harbour Cafe", "", 5D))
        sloFailed.Errors.Add(New SyncLogError("INV2", "Error: Job not found."))

        RunSta(Sub()
                   Using frmSaved As New ValtaVio.frmSummary
                       frmSaved.LoadSync(intSyncID)
                       frmSaved.Show()
                       Assert.Equal({"PurchasesToValnevik", 15.5D.ToString("C")}, {frmSaved.lvOperations.Items(0).SubItems(2).Text, frmSaved.lvOperations.Items(0).SubItems(3).Text})
                       Assert.Equal({"PPO-1", "PPO-2"}, frmSaved.lvItems.Items.Cast(Of ListViewItem).Select(Function(lviItem) lviItem.SubItems(3).Text))
                       Assert.Same(frmSaved.tpResults, frmSaved.tcResults.SelectedTab)
                   End Using

                   Using frmFailed As New ValtaVio.frmSummary
                       frmFailed.Log = New SyncLog
                       frmFailed.Log.Entries.Add(sloFailed)
                       frmFailed.Show()
                       Assert.Same(frmFailed.tpErrors, frmFailed.tcResults.SelectedTab)
                       Assert.Equal("INV2", frmFailed.lvErrors.Items(0).Text)
                   End Using
               End Sub, Nothing)
    End Sub

    <Fact>
    Public Sub TheMainWindowListsRunsNewestFirstExportsThemAndRefusesAWrongPassword()
        m_siStandIns.NewSettings()
        SaveRun("SalesToValnevik", Date.Now.AddDays(-1), New SyncLogItem("Added", "INV1", "Harbour Cafe", "", 5D))
        SaveRun("ItemsToValnevik", Date.Now, New SyncLogItem("Added", "A100", "Widget", ""))
        Dim strFile As String = Path.Combine(m_siStandIns.WorkDir, "runs.csv")
        Dim lstMessages As New List(Of String)
        Dim blnConfigOpened As Boolean = False
        Dim astrOperations() As String = Nothing

        RunSta(Sub()
                   Using frmWindow As New ValtaVio.frmMain
                       frmWindow.Show()
                       astrOperations = frmWindow.lvRuns.Items.Cast(Of ListViewItem).Select(Function(lviRun) lviRun.SubItems(2).Text).ToArray
                       frmWindow.ExportRuns(strFile)
                       frmWindow.OpenConfiguration("not the password")
                   End Using
               End Sub,
               New Dictionary(Of String, Action(Of Form)) From {{"frmConfig", Sub(frmOpen)
                                                                              blnConfigOpened = True
                                                                              frmOpen.Close()
                                                                          End Sub}}, lstMessages)

        Assert.Equal({"ItemsToValnevik", "SalesToValnevik"}, astrOperations)
        Dim astrLines() As String = File.ReadAllLines(strFile)
        Assert.Equal("Timestamp,Machine,Operation,Total", astrLines(0))
        Assert.EndsWith(",ItemsToValnevik,", astrLines(1))
        Assert.EndsWith(",SalesToValnevik," & ValtaVio.modCSV.CompileCsvLine(5D.ToString("C")), astrLines(2))
        Assert.False(blnConfigOpened)
        Assert.StartsWith("Configuration: ", Assert.Single(lstMessages))
        Assert.Contains("The password is not correct.", lstMessages(0))
    End Sub

    <Fact>
    Public Sub CsvEntriesWithCommasOrQuotesAreQuoted()
        Assert.Equal("plain,""a,b"",""say """"hi"""""",""x,""""y""""""", ValtaVio.modCSV.CompileCsvLine("plain", "a,b", "say ""hi""", "x,""y"""))
        Assert.Equal(",", ValtaVio.modCSV.CompileCsvLine("", ""))
    End Sub

End Class
