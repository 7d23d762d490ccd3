Imports System.Data.SqlClient

''' <summary>
''' The configuration (frmConfig): OK writes every tab to the settings file, Cancel leaves it;
''' the sync direction texts, Test Connection, a first start without RMS, the tender mapping and
''' the datastore list.
''' </summary>
<Collection("StandIns")>
Public Class ConfigTests

    Private ReadOnly m_siStandIns As clsStandIns

    Public Sub New(ByVal siStandIns As clsStandIns)
        m_siStandIns = siStandIns
    End Sub

    ''' <summary>
    ''' New settings reaching new stand-ins, with two active account types and tenders and an
    ''' inactive tender in RMS, written to the settings file.
    ''' </summary>
    Private Function NewConfigSettings() As ValtaVio.clsSettings
        Dim stSettings As ValtaVio.clsSettings = m_siStandIns.NewSettings()
        clsStandIns.RmsScalar("INSERT INTO [AccountType] ([Description]) VALUES ('Trade')")
        clsStandIns.RmsScalar("INSERT INTO [AccountType] ([Description]) VALUES ('Retail')")
        clsStandIns.RmsScalar("INSERT INTO [Tender] ([Description], [Inactive]) VALUES ('EFTPOS', 0)")
        clsStandIns.RmsScalar("INSERT INTO [Tender] ([Description], [Inactive]) VALUES ('Cash', 0)")
        clsStandIns.RmsScalar("INSERT INTO [Tender] ([Description], [Inactive]) VALUES ('Old Voucher', 1)")
        stSettings.SaveSettings()
        Return stSettings
    End Function

    ''' <summary>
    ''' Shows frmConfig on its own and, once it is shown, runs the steps on it from its message
    ''' loop (where its message boxes can open and be answered), then closes it.
    ''' </summary>
    Private Sub WithConfig(ByVal actSteps As Action(Of Form), ByVal lstMessages As List(Of String))
        RunSta(Sub()
                   Using frmConfig As New ValtaVio.frmConfig
                       AddHandler frmConfig.Shown, Sub() frmConfig.BeginInvoke(New MethodInvoker(Sub()
                                                                                                    actSteps(frmConfig)
                                                                                                    frmConfig.Close()
                                                                                                End Sub))
                       frmConfig.ShowDialog()
                   End Using
               End Sub, Nothing, lstMessages)
    End Sub

    Private Sub Click(ByVal frmConfig As Form, ByVal strButton As String)
        CallPrivate(frmConfig, strButton & "_Click", Nothing, EventArgs.Empty)
    End Sub

    Private Sub Choose(ByVal frmConfig As Form, ByVal strCombo As String, ByVal strText As String)
        Dim cmbCombo As ComboBox = FindControl(Of ComboBox)(frmConfig, strCombo)
        cmbCombo.SelectedIndex = cmbCombo.FindStringExact(strText)
    End Sub

    <Fact>
    Public Sub OkSavesEveryTabAndCancelLeavesTheFile()
        Dim stSettings As ValtaVio.clsSettings = NewConfigSettings()
        Dim strDatabase As String = New SqlConnectionStringBuilder(stSettings.RmsConnectionString).InitialCatalog
        Dim lstMessages As New List(Of String)
        Dim astrTenders() As String = Nothing
        Dim astrAccounts() As String = Nothing

        RunSta(Sub()
                   Using frmMain As New ValtaVio.frmMain
                       CallPrivate(frmMain, "OpenConfiguration", ValtaVio.modDeclarations.g_constAdminPass)
                   End Using
               End Sub,
               New Dictionary(Of String, Action(Of Form)) From {{"frmConfig", Sub(frmConfig)
                   ' General
                   FindControl(Of NumericUpDown)(frmConfig, "nudGstPercentage").Value = 15
                   FindControl(Of TextBox)(frmConfig, "txtDefaultSaleProduct").Text = "SALE"
                   FindControl(Of TextBox)(frmConfig, "txtInvoiceNumberPrefix").Text = "INV-"
                   FindControl(Of TextBox)(frmConfig, "txtPurchaseNumberPrefix").Text = "PO-"
                   FindControl(Of TextBox)(frmConfig, "txtDefaultSaleCustomer").Text = "CASH001"
                   FindControl(Of CheckBox)(frmConfig, "chkUseDefaultCustomer").Checked = True
                   FindControl(Of TextBox)(frmConfig, "txtAccountPaymentTypesAdd").Text = "On Account"
                   Click(frmConfig, "butAccountPaymentTypesAdd")
                   ' Sync directions
                   Choose(frmConfig, "cmbSuppliersSync", "From VALNEVIK to RMS")
                   Choose(frmConfig, "cmbPurchasesSync", "From RMS to VALNEVIK")
                   ' RMS database: the server first, as a new server blanks the login
                   FindControl(Of ComboBox)(frmConfig, "cmbRmsServer").Text = "127.0.0.1," & m_siStandIns.Port
                   FindControl(Of TextBox)(frmConfig, "txtRmsUsername").Text = clsStandIns.constUser
                   FindControl(Of TextBox)(frmConfig, "txtRmsPassword").Text = clsStandIns.constPassword
                   FindControl(Of ComboBox)(frmConfig, "cmbRmsDatastore").Text = strDatabase
                   ' VALNEVIK connection
                   FindControl(Of RadioButton)(frmConfig, "rbValnevikDsn").Checked = True
                   FindControl(Of TextBox)(frmConfig, "txtValnevikDsn").Text = "ValnevikCompany"
                   FindControl(Of TextBox)(frmConfig, "txtValnevikUsername").Text = "Administrator"
                   FindControl(Of TextBox)(frmConfig, "txtValnevikPassword").Text = "secret"
                   FindControl(Of TextBox)(frmConfig, "txtValnevikExecutable").Text = "/opt/valnevik/myobp.exe"
                   ' Customers
                   Choose(frmConfig, "cmbCustomersSync", "From VALNEVIK to RMS")
                   FindControl(Of CheckBox)(frmConfig, "chkIncludeAccBalance").Checked = True
                   FindControl(Of CheckBox)(frmConfig, "chkUseDefaultAccType").Checked = True
                   Choose(frmConfig, "cmbAcctype", "Retail")
                   FindControl(Of TextBox)(frmConfig, "txtCreditLimit").Text = "500"
                   ' Sales
                   Choose(frmConfig, "cmbSalesSync", "Both")
                   FindControl(Of CheckBox)(frmConfig, "chkUseBinLocationAsJobNumber").Checked = True
                   FindControl(Of CheckBox)(frmConfig, "chkUseSalesRepAsSalesperson").Checked = True
                   FindControl(Of CheckBox)(frmConfig, "chkUseDefaultSaleProduct").Checked = True
                   FindControl(Of CheckBox)(frmConfig, "chkIncludePayments").Checked = True
                   FindControl(Of TextBox)(frmConfig, "txtDefaultDepositAccount").Text = " 1-1110 "
                   astrTenders = FindControl(Of ComboBox)(frmConfig, "cmbRMSTender").Items.Cast(Of Object).Select(Function(objItem) FindControl(Of ComboBox)(frmConfig, "cmbRMSTender").GetItemText(objItem)).ToArray
                   astrAccounts = FindControl(Of ComboBox)(frmConfig, "cmbValneVikDepositAccount").Items.Cast(Of Object).Select(Function(objItem) FindControl(Of ComboBox)(frmConfig, "cmbValneVikDepositAccount").GetItemText(objItem)).ToArray
                   Choose(frmConfig, "cmbRMSTender", "EFTPOS")
                   Choose(frmConfig, "cmbValneVikDepositAccount", "Undeposited Funds")
                   Click(frmConfig, "butTenderTypeAdd")
                   ' Items
                   Choose(frmConfig, "cmbItemsSync", "From RMS to VALNEVIK")
                   FindControl(Of TextBox)(frmConfig, "txtItemIncomeAcc").Text = "4-1000"
                   FindControl(Of Button)(frmConfig, "butOk").PerformClick()
               End Sub}}, lstMessages)

        Assert.Empty(lstMessages)
        Assert.Equal({"Cash", "EFTPOS"}, astrTenders)
        Assert.Equal({"Cheque Account", "Cash Drawer", "Undeposited Funds"}, astrAccounts)
        Dim stSaved As ValtaVio.clsSettings = ValtaVio.clsSettings.LoadSettings()
        Assert.Equal(15D, stSaved.GstPercentage)
        Assert.Equal({"SALE", "INV-", "PO-", "CASH001"}, {stSaved.ValnevikSaleProduct, stSaved.ValnevikInvoiceNumberPrefix, stSaved.ValnevikPurchaseNumberPrefix, stSaved.ValnevikCashSaleCustomer})
        Assert.True(stSaved.UseDefaultCustomer)
        Assert.Equal({"On Account"}, stSaved.RmsAccountPaymentTypes.ToArray)
        Assert.Equal({ValtaVio.clsSettings.SyncType.ToRMS, ValtaVio.clsSettings.SyncType.ToRMS, ValtaVio.clsSettings.SyncType.ToVALNEVIK, ValtaVio.clsSettings.SyncType.Both, ValtaVio.clsSettings.SyncType.ToVALNEVIK},
                     {stSaved.SyncCustomers, stSaved.SyncSuppliers, stSaved.SyncPurchases, stSaved.SyncSales, stSaved.SyncItems})
        Dim scbSaved As New SqlConnectionStringBuilder(stSaved.RmsConnectionString)
        Assert.Equal({"127.0.0.1," & m_siStandIns.Port, clsStandIns.constUser, clsStandIns.constPassword, strDatabase}, {scbSaved.DataSource, scbSaved.UserID, scbSaved.Password, scbSaved.InitialCatalog})
        Assert.False(scbSaved.IntegratedSecurity)
        Assert.Equal({"DSN", "ValnevikCompany", stSettings.ValnevikDatabase, "Administrator", "secret", "/opt/valnevik/myobp.exe"},
                     {stSaved.ValnevikConnectionMethod, stSaved.ValnevikDsnName, stSaved.ValnevikDatabase, stSaved.ValnevikUserID, stSaved.ValnevikPassword, stSaved.ValnevikExecutable})
        Assert.True(stSaved.IncludeAccountBalance AndAlso stSaved.UseDefaultAccountType)
        Assert.Equal(2, stSaved.AccountTypeID)
        Assert.Equal(500D, stSaved.AccountCreditLimit)
        Assert.True(stSaved.UseBinLocationAsJobNumber AndAlso stSaved.UseSalesRepAsSalesperson AndAlso stSaved.UseDefaultSaleProduct AndAlso stSaved.IncludePayments)
        Assert.Equal("1-1110", stSaved.DefaultDepositAccountNo)
        Assert.Equal({"EFTPOS,1-1190,Undeposited Funds"}, stSaved.RmsTenderTypes.ToArray)
        Assert.Equal("4-1000", stSaved.ValnevikItemIncomeAccount)

        ' Cancel leaves the file as OK wrote it.
        Dim strWritten As String = File.ReadAllText(ValtaVio.clsSettings.SettingsFile)
        WithConfig(Sub(frmConfig)
                       FindControl(Of NumericUpDown)(frmConfig, "nudGstPercentage").Value = 7
                       FindControl(Of TextBox)(frmConfig, "txtItemIncomeAcc").Text = "4-2000"
                       FindControl(Of Button)(frmConfig, "butCancel").PerformClick()
                   End Sub, lstMessages)
        Assert.Empty(lstMessages)
        Assert.Equal(strWritten, File.ReadAllText(ValtaVio.clsSettings.SettingsFile))
    End Sub

    <Fact>
    Public Sub EachSyncDirectionSurvivesItsComboTextAndOtherTextIsDoNotSync()
        RunSta(Sub()
                   Using frmConfig As New ValtaVio.frmConfig
                       Dim lstTexts As List(Of String) = FindControl(Of ComboBox)(frmConfig, "cmbSalesSync").Items.Cast(Of String).ToList
                       For Each stType As ValtaVio.clsSettings.SyncType In [Enum].GetValues(GetType(ValtaVio.clsSettings.SyncType))
                           Assert.Contains(frmConfig.PopulateSyncType(stType), lstTexts)
                           Assert.Equal(stType, frmConfig.ParseSyncType(frmConfig.PopulateSyncType(stType)))
                       Next
                       Assert.Equal(ValtaVio.clsSettings.SyncType.None, frmConfig.ParseSyncType(""))
                       Assert.Equal(ValtaVio.clsSettings.SyncType.None, frmConfig.ParseSyncType("both"))
                   End Using
               End Sub, Nothing)
    End Sub

    <Fact>
    Public Sub TestConnectionNamesEachEmptyFieldThenTellsSuccessOrFailure()
        Dim strDatabase As String = New SqlConnectionStringBuilder(NewConfigSettings().RmsConnectionString).InitialCatalog
        Dim lstMessages As New List(Of String)
        Dim blnButtonOnTab As Boolean = False

        WithConfig(Sub(frmConfig)
                       blnButtonOnTab = FindControl(Of TabPage)(frmConfig, "tpRmsDatabase").ClientRectangle.Contains(FindControl(Of Button)(frmConfig, "butRmsTestConnection").Bounds)
                       Dim cmbServer As ComboBox = FindControl(Of ComboBox)(frmConfig, "cmbRmsServer")
                       Dim cmbAuthentication As ComboBox = FindControl(Of ComboBox)(frmConfig, "cmbRmsAuthentication")
                       Dim txtUsername As TextBox = FindControl(Of TextBox)(frmConfig, "txtRmsUsername")
                       Dim txtPassword As TextBox = FindControl(Of TextBox)(frmConfig, "txtRmsPassword")
                       Dim cmbDatastore As ComboBox = FindControl(Of ComboBox)(frmConfig, "cmbRmsDatastore")
                       cmbServer.Text = ""
                       Click(frmConfig, "butRmsTestConnection")
                       cmbServer.Text = "127.0.0.1," & m_siStandIns.Port
                       Click(frmConfig, "butRmsTestConnection")
                       txtUsername.Text = clsStandIns.constUser
                       Click(frmConfig, "butRmsTestConnection")
                       txtPassword.Text = clsStandIns.constPassword
                       Click(frmConfig, "butRmsTestConnection")
                       ' Windows Authentication needs no login: the datastore is asked for next.
                       cmbAuthentication.SelectedIndex = 0
                       Click(frmConfig, "butRmsTestConnection")
                       cmbAuthentication.SelectedIndex = 1
                       cmbDatastore.Text = strDatabase
                       Click(frmConfig, "butRmsTestConnection")
                       txtPassword.Text = "wrong"
                       Click(frmConfig, "butRmsTestConnection")
                   End Sub, lstMessages)

        Assert.True(blnButtonOnTab)
        Assert.Equal(7, lstMessages.Count)
        Assert.Contains("Please select a server.", lstMessages(0))
        Assert.Contains("Please enter a username.", lstMessages(1))
        Assert.Contains("Please enter a password.", lstMessages(2))
        Assert.Contains("Please select a data store.", lstMessages(3))
        Assert.Contains("Please select a data store.", lstMessages(4))
        Assert.Contains("Connection successful!", lstMessages(5))
        Assert.Contains("Login failed for user 'sa'.", lstMessages(6))
        Assert.All(lstMessages, Sub(strMessage) Assert.StartsWith("Test Connection: ", strMessage))
    End Sub

    <Fact>
    Public Sub WithNoRmsDatabaseYetTheFormOpensSaysWhyAndSavesTheNewConnection()
        Dim scbConnection As New SqlConnectionStringBuilder(m_siStandIns.NewRmsDatabase())
        ValtaVio.modDeclarations.Settings = New ValtaVio.clsSettings With {.ValnevikDatabase = m_siStandIns.NewCompanyFile()}
        ValtaVio.modDeclarations.Settings.SaveSettings()
        Dim lstMessages As New List(Of String)

        WithConfig(Sub(frmConfig)
                       FindControl(Of ComboBox)(frmConfig, "cmbRmsServer").Text = scbConnection.DataSource
                       FindControl(Of TextBox)(frmConfig, "txtRmsUsername").Text = scbConnection.UserID
                       FindControl(Of TextBox)(frmConfig, "txtRmsPassword").Text = scbConnection.Password
                       FindControl(Of ComboBox)(frmConfig, "cmbRmsDatastore").Text = scbConnection.InitialCatalog
                       FindControl(Of Button)(frmConfig, "butOk").PerformClick()
                   End Sub, lstMessages)

        Assert.Equal(2, lstMessages.Count)
        Assert.StartsWith("Configuration: ", lstMessages(0))
        Assert.Contains("AccountType", lstMessages(0))
        Assert.Contains("Tender", lstMessages(1))
        Assert.Equal(scbConnection.InitialCatalog, New SqlConnectionStringBuilder(ValtaVio.clsSettings.LoadSettings().RmsConnectionString).InitialCatalog)
    End Sub

    <Fact>
    Public Sub TenderMappingAddsATenderOnceAndRemovesTheSelected()
        NewConfigSettings()
        Dim astrRows() As String = Nothing

        WithConfig(Sub(frmConfig)
                       FindControl(Of TabControl)(frmConfig, "tcConfiguration").SelectedTab = FindControl(Of TabPage)(frmConfig, "tpSales")
                       Dim lvMapping As ListView = FindControl(Of ListView)(frmConfig, "lstTenderTypeMapping")
                       Choose(frmConfig, "cmbRMSTender", "Cash")
                       Choose(frmConfig, "cmbValneVikDepositAccount", "Cash Drawer")
                       Click(frmConfig, "butTenderTypeAdd")
                       Choose(frmConfig, "cmbValneVikDepositAccount", "Cheque Account")
                       Click(frmConfig, "butTenderTypeAdd")
                       Choose(frmConfig, "cmbRMSTender", "EFTPOS")
                       Click(frmConfig, "butTenderTypeAdd")
                       lvMapping.Items(0).Selected = True
                       Click(frmConfig, "butTenderTypeRemove")
                       astrRows = lvMapping.Items.Cast(Of ListViewItem).Select(Function(lviRow) String.Join(",", lviRow.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(lvsCell) lvsCell.Text))).ToArray
                   End Sub, New List(Of String))

        Assert.Equal({"EFTPOS,1-1110,Cheque Account"}, astrRows)
    End Sub

    <Fact>
    Public Sub DatastoreListComesFromTheServerAndANewServerEmptiesIt()
        Dim strDatabase As String = New SqlConnectionStringBuilder(NewConfigSettings().RmsConnectionString).InitialCatalog
        Dim lstListed As New List(Of String)
        Dim intAfterNewServer As Integer = -1

        WithConfig(Sub(frmConfig)
                       Dim cmbDatastore As ComboBox = FindControl(Of ComboBox)(frmConfig, "cmbRmsDatastore")
                       CallPrivate(frmConfig, "cmbRmsDatastore_DropDown", Nothing, EventArgs.Empty)
                       lstListed.AddRange(cmbDatastore.Items.Cast(Of Object).Select(Function(objName) objName.ToString))
                       FindControl(Of ComboBox)(frmConfig, "cmbRmsServer").Text = "127.0.0.1,1"
                       intAfterNewServer = cmbDatastore.Items.Count
                   End Sub, New List(Of String))

        Assert.Contains("master", lstListed)
        Assert.Contains(strDatabase, lstListed)
        Assert.Equal(0, intAfterNewServer)
    End Sub

End Class
