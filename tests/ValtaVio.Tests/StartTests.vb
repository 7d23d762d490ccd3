''' <summary>
''' The start (modMain.Main): settings, the database upgrade and the main window.
''' </summary>
<Collection("StandIns")>
Public Class StartTests

    Private ReadOnly m_siStandIns As clsStandIns

    Public Sub New(ByVal siStandIns As clsStandIns)
        m_siStandIns = siStandIns
    End Sub

    Private Function StartProgram(ByVal lstMessages As List(Of String)) As Boolean
        Dim blnMainOpened As Boolean = False
        ' Main lets go of its mutex when it ends; each start here is a new copy of the program.
        GetType(ValtaVio.modMain).GetField("m_mMutex", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, New Threading.Mutex(False, "ValtaVio"))
        RunSta(Sub() ValtaVio.modMain.Main(),
               New Dictionary(Of String, Action(Of Form)) From {{"frmMain", Sub(frmOpen)
                                                                            blnMainOpened = True
                                                                            frmOpen.Close()
                                                                        End Sub}}, lstMessages)
        Return blnMainOpened
    End Function

    <Fact>
    Public Sub StartUpgradesTheDatabaseOnceAndOpensTheMainWindow()
        Dim stSettings As New ValtaVio.clsSettings With {.RmsConnectionString = m_siStandIns.NewRmsDatabase()}
        stSettings.SaveSettings()
        ValtaVio.modDeclarations.Settings = stSettings
        Dim lstMessages As New List(Of String)

        Assert.True(StartProgram(lstMessages))
        Assert.True(StartProgram(lstMessages))

        Assert.Empty(lstMessages)
        Assert.Equal("1", clsStandIns.RmsScalar("SELECT [Value] FROM [MRS_Config] WHERE [Property] = 'DatabaseVersion'"))
        Dim dtTransaction As DataTable = clsStandIns.RmsTable("SELECT * FROM [Transaction]")
        Assert.Contains("MRSUploaded", dtTransaction.Columns.Cast(Of DataColumn).Select(Function(dcColumn) dcColumn.ColumnName))
        Assert.Equal(0, CInt(clsStandIns.RmsScalar("SELECT COUNT(*) FROM [MRS_Sync]")))
    End Sub

    <Fact>
    Public Sub AnUnreachableServerShowsTheUpgradeErrorAndStillOpensTheMainWindow()
        Dim stSettings As New ValtaVio.clsSettings With {.RmsConnectionString = "Data Source=127.0.0.1,1;Initial Catalog=RMS;User ID=sa;Password=x;Connect Timeout=2"}
        stSettings.SaveSettings()
        Dim lstMessages As New List(Of String)

        Assert.True(StartProgram(lstMessages))

        Assert.Single(lstMessages)
        Assert.StartsWith("Upgrade Error", lstMessages(0))
    End Sub

    <Fact>
    Public Sub ASecondCopyWarnsAndExits()
        Dim lstMessages As New List(Of String)

        Using mtxRunning As New Threading.Mutex(False, "ValtaVio")
            mtxRunning.WaitOne()
            Assert.False(StartProgram(lstMessages))
            mtxRunning.ReleaseMutex()
        End Using

        Assert.Single(lstMessages)
        Assert.StartsWith("Error: ", lstMessages(0))
        Assert.Contains("ValtaVio Tool is already running.", lstMessages(0))
    End Sub

    <Fact>
    Public Sub AMissingSettingsFileStartsWithDefaultsAndWritesThem()
        File.Delete(ValtaVio.clsSettings.SettingsFile)

        StartProgram(New List(Of String))

        Assert.True(File.Exists(ValtaVio.clsSettings.SettingsFile))
        Assert.Equal(ValtaVio.clsSettings.SyncType.None, ValtaVio.clsSettings.LoadSettings().SyncCustomers)
    End Sub

End Class
