Imports ValtaVio.clsSettings
Imports System.Data.Odbc
Imports System.Data.Sql
Imports System.Data.SqlClient

Public Class frmConfig

    'True if servers have been populated
    Dim m_blnRmsServersPopulated As Boolean = False
    'True if databases have been populated
    Dim m_blnRmsDatastoresValid As Boolean = False

    Private Sub frmConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Load settings
        LoadSettings()

    End Sub

    Private Sub butOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOk.Click

        'Save settings
        SaveSettings()

        ' DialogResult is set only after SaveSettings returns, so an exception while saving leaves
        ' the dialog open. Setting it to OK closes the modal form.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    'Settings

#Region "Settings"

    'Load settings
    Private Sub LoadSettings()

        'General
        LoadGeneralSettings()

        'Synchronization
        LoadSynchronizationSettings()

        'RMS database
        LoadDatabaseSettings(Settings.RmsConnectionString, cmbRmsServer, cmbRmsAuthentication, txtRmsUsername, txtRmsPassword, cmbRmsDatastore)

        'VALNEVIK connection
        LoadValnevikSettings()

        ' The account types, tenders and deposit accounts come from RMS and VALNEVIK, which
        ' may not be reachable yet. The form still opens, so the connections can be set.
        'Customer settings
        Try
            LoadCustomersSyncSettings()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Configuration")
        End Try

        Try
            LoadSalesSyncSettings()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Configuration")
        End Try

    End Sub

    'Save settings
    Private Sub SaveSettings()

        'General
        SaveGeneralSettings()

        'Sync
        SaveSynchronizationSettings()

        'RMS DB
        Settings.RmsConnectionString = SaveDatabaseSettings(cmbRmsServer.Text, cmbRmsAuthentication.SelectedIndex = 0, txtRmsUsername.Text, txtRmsPassword.Text, cmbRmsDatastore.Text)

        SaveValnevikSettings()

        'Save settings
        SaveCustomersSyncSettings()
        SaveSalesSyncSettings()

        ' Persisting happens only after every section has been copied into Settings without an
        ' exception.
        Settings.SaveSettings()

    End Sub

#End Region

    'General

#Region "General"

    ''' <summary>
    ''' The NumericUpDown keeps its default range of 0 to 100. Assigning a stored GST value outside
    ''' that range throws.
    ''' </summary>
    Private Sub LoadGeneralSettings()

        'Load settings
        nudGstPercentage.Value = Settings.GstPercentage
        txtDefaultSaleProduct.Text = Settings.ValnevikSaleProduct
        txtInvoiceNumberPrefix.Text = Settings.ValnevikInvoiceNumberPrefix
        txtPurchaseNumberPrefix.Text = Settings.ValnevikPurchaseNumberPrefix
        txtDefaultSaleCustomer.Text = Settings.ValnevikCashSaleCustomer
        chkUseDefaultCustomer.Checked = Settings.UseDefaultCustomer

        'Load account payment types
        lstAccountPaymentTypes.Items.Clear()
        lstAccountPaymentTypes.Items.AddRange(Settings.RmsAccountPaymentTypes.ToArray)

    End Sub

    Private Sub SaveGeneralSettings()

        'Save variables
        Settings.GstPercentage = nudGstPercentage.Value
        Settings.ValnevikSaleProduct = txtDefaultSaleProduct.Text
        Settings.ValnevikInvoiceNumberPrefix = txtInvoiceNumberPrefix.Text
        Settings.ValnevikPurchaseNumberPrefix = txtPurchaseNumberPrefix.Text
        Settings.ValnevikCashSaleCustomer = txtDefaultSaleCustomer.Text
        Settings.UseDefaultCustomer = chkUseDefaultCustomer.Checked

        'Save account payment types
        Settings.RmsAccountPaymentTypes.Clear()
        For Each strItem As String In lstAccountPaymentTypes.Items
            Settings.RmsAccountPaymentTypes.Add(strItem)
        Next

    End Sub

    'Account payment types
    Private Sub lstAccountPaymentTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAccountPaymentTypes.SelectedIndexChanged

        'Enable or disable remove item
        butAccountPaymentTypesRemove.Enabled = lstAccountPaymentTypes.SelectedIndex >= 0

    End Sub

    Private Sub butAccountPaymentTypesRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAccountPaymentTypesRemove.Click

        ' This guard is needed because the remove button's enabled state is only updated once the
        ' selection changes.
        If lstAccountPaymentTypes.SelectedIndex >= 0 Then
            lstAccountPaymentTypes.Items.RemoveAt(lstAccountPaymentTypes.SelectedIndex)
        End If

    End Sub

    Private Sub butAccountPaymentTypesAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAccountPaymentTypesAdd.Click

        ' Whitespace-only text is rejected, but the text is added untrimmed and duplicates are not
        ' checked.
        If txtAccountPaymentTypesAdd.Text.Trim.Length > 0 Then
            lstAccountPaymentTypes.Items.Add(txtAccountPaymentTypesAdd.Text)
        End If

    End Sub

#End Region
    'Synchronization

#Region "Synchronization"

    Private Sub LoadSynchronizationSettings()

        ' The sync combos are DropDownList, so assigning Text only selects an item already in that
        ' combo's list. A stored value whose text is absent, such as "Both" for customers, selects
        ' nothing. Saving then parses the empty text as None.
        cmbCustomersSync.Text = PopulateSyncType(Settings.SyncCustomers)
        cmbSuppliersSync.Text = PopulateSyncType(Settings.SyncSuppliers)
        cmbPurchasesSync.Text = PopulateSyncType(Settings.SyncPurchases)
        cmbSalesSync.Text = PopulateSyncType(Settings.SyncSales)
        cmbItemsSync.Text = PopulateSyncType(Settings.SyncItems)
        txtItemIncomeAcc.Text = Settings.ValnevikItemIncomeAccount

    End Sub

    Private Sub SaveSynchronizationSettings()

        Settings.SyncCustomers = ParseSyncType(cmbCustomersSync.Text)
        Settings.SyncSuppliers = ParseSyncType(cmbSuppliersSync.Text)
        Settings.SyncPurchases = ParseSyncType(cmbPurchasesSync.Text)
        Settings.SyncSales = ParseSyncType(cmbSalesSync.Text)
        Settings.SyncItems = ParseSyncType(cmbItemsSync.Text)
        Settings.ValnevikItemIncomeAccount = txtItemIncomeAcc.Text

    End Sub

#End Region

    'Database

#Region "Database"

    Private Sub LoadDatabaseSettings(ByVal strConnectionString As String, ByVal cmbServer As ComboBox, ByVal cmbAuthentication As ComboBox, ByVal txtUsername As TextBox, ByVal txtPassword As TextBox, ByVal cmbDatastore As ComboBox)

        Dim scbConnection As New SqlConnectionStringBuilder

        Try

            ' An unparsable string throws here, and the catch below leaves every field as it was.
            ' A throw partway through leaves the later fields unset.
            scbConnection.ConnectionString = strConnectionString

            'Parse connection settings
            cmbServer.Text = scbConnection.DataSource
            ' Index 0 is "Windows Authentication" and index 1 is "SQL Server Authentication",
            ' matching the designer's item order.
            cmbAuthentication.SelectedIndex = IIf(scbConnection.IntegratedSecurity = True, 0, 1)
            ' The username comes before the password because txtRmsUsername_TextChanged clears the
            ' password.
            txtUsername.Text = scbConnection.UserID
            txtPassword.Text = scbConnection.Password
            cmbDatastore.Text = scbConnection.InitialCatalog

        Catch ex As Exception
            'Fail silently
        End Try

    End Sub

    ''' <summary>
    ''' This returns an empty string if the builder throws on any value.
    ''' </summary>
    Private Function SaveDatabaseSettings(ByVal strServer As String, ByVal blnIntegratedSecurity As Boolean, ByVal strUsername As String, ByVal strPassword As String, ByVal strDatastore As String) As String

        Dim strConnectionString As String = ""
        Dim scbConnection As SqlConnectionStringBuilder

        'Create SQL connection string builder
        scbConnection = New SqlConnectionStringBuilder

        Try
            'Build connection string
            scbConnection.DataSource = strServer
            scbConnection.IntegratedSecurity = blnIntegratedSecurity
            scbConnection.UserID = strUsername
            scbConnection.Password = strPassword
            scbConnection.InitialCatalog = strDatastore
            ' The connection timeout is in seconds.
            scbConnection.ConnectTimeout = 15
            strConnectionString = scbConnection.ConnectionString

        Catch ex As Exception
            'Fail silently
        End Try

        Return strConnectionString

    End Function

    Private Sub cmbRmsServer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRmsServer.TextChanged

        m_blnRmsDatastoresValid = False

        'Blank credentials
        txtRmsUsername.Text = ""
        txtRmsPassword.Text = ""

        'Clear datastore list
        cmbRmsDatastore.Items.Clear()
        cmbRmsDatastore.Text = ""

    End Sub

    'Enable or disable authentication stuffs
    Private Sub cmbRmsAuthentication_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRmsAuthentication.SelectedIndexChanged

        ' The login and password boxes are editable only for SQL Server Authentication, index 1.
        txtRmsUsername.Enabled = cmbRmsAuthentication.SelectedIndex = 1
        txtRmsPassword.Enabled = cmbRmsAuthentication.SelectedIndex = 1

    End Sub

    Private Sub txtRmsUsername_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRmsUsername.TextChanged

        m_blnRmsDatastoresValid = False
        txtRmsPassword.Text = ""

    End Sub

    Private Sub txtRmsPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRmsPassword.TextChanged

        m_blnRmsDatastoresValid = False

    End Sub

    Private Sub cmbRmsServer_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRmsServer.DropDown

        'Refresh list of network servers if necessary
        If m_blnRmsServersPopulated = False Then
            Try
                'Show wait cursor
                Me.Cursor = Cursors.WaitCursor
                'Populate network servers
                PopulateNetworkServers(cmbRmsServer)
                ' The flag is set only after a successful enumeration, so a failed one is retried
                ' on the next drop-down.
                m_blnRmsServersPopulated = True    'Set flag that servers have been populated
            Catch ex As Exception
                'Fail silently
            Finally
                'Show default cursor
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    Private Sub cmbRmsDatastore_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRmsDatastore.DropDown

        'Populate datastore if required
        If cmbRmsServer.Text.Length > 0 AndAlso txtRmsUsername.Text.Length > 0 AndAlso txtRmsPassword.Text.Length > 0 AndAlso m_blnRmsDatastoresValid = False Then
            'Show wait cursor
            Me.Cursor = Cursors.WaitCursor

            Try
                'Show wait cursor
                Me.Cursor = Cursors.WaitCursor
                'Populate data stores
                PopulateDataStores(cmbRmsServer.Text, cmbRmsAuthentication.SelectedIndex = 0, txtRmsUsername.Text, txtRmsPassword.Text, cmbRmsDatastore)
                m_blnRmsDatastoresValid = True    'Set flag that datastores have been poopulated
            Catch ex As Exception
                'Fail silently
            Finally
                'Show default cursor
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    Private Sub butRmsTestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRmsTestConnection.Click

        TestConnection(cmbRmsServer, cmbRmsAuthentication.SelectedIndex = 0, txtRmsUsername, txtRmsPassword, cmbRmsDatastore)

    End Sub

    Private Sub PopulateNetworkServers(ByVal cmbServer As ComboBox)

        Dim drRow As DataRow

        'Clear servers
        cmbServer.Items.Clear()

        'Find RMS servers
        Using dtServers As DataTable = SqlDataSourceEnumerator.Instance.GetDataSources
            For Each drRow In dtServers.Rows
                ' An empty instance name means a default instance, listed by server name alone.
                ' Otherwise the entry is "SERVER\INSTANCE", for example "POS01\SQLEXPRESS".
                If drRow("InstanceName").ToString() = "" Then
                    cmbServer.Items.Add(drRow("ServerName"))
                Else
                    cmbServer.Items.Add(drRow("ServerName").ToString() & "\" & drRow("InstanceName").ToString)
                End If
            Next
        End Using

    End Sub

    Private Sub PopulateDataStores(ByVal strServer As String, ByVal blnIntegratedSecurity As Boolean, ByVal strUsername As String, ByVal strPassword As String, ByVal cmbDatastore As ComboBox)

        Dim scbConnection As New SqlConnectionStringBuilder
        Dim sqlConn As SqlConnection
        Dim sqlCmd As SqlCommand
        Dim sqlReader As SqlDataReader

        'Build connection string
        scbConnection.DataSource = strServer
        scbConnection.UserID = strUsername
        scbConnection.Password = strPassword
        scbConnection.IntegratedSecurity = blnIntegratedSecurity
        scbConnection.ConnectTimeout = 15

        'Create SQL connection
        sqlConn = New SqlConnection(scbConnection.ConnectionString)
        Using sqlConn

            'Open SQL connection
            sqlConn.Open()

            'Query databases
            sqlCmd = New SqlCommand("SELECT name FROM master..sysdatabases", sqlConn)
            Using sqlCmd
                ' The query gets one second. The connection itself gets the 15-second
                ' ConnectTimeout.
                sqlCmd.CommandTimeout = 1
                sqlReader = sqlCmd.ExecuteReader()

                'Add database to list
                While sqlReader.Read()
                    ' Names are appended without clearing. cmbRmsServer_TextChanged is where this
                    ' list is emptied.
                    cmbDatastore.Items.Add(sqlReader("name"))
                End While

                'Close reader
                sqlReader.Close()
            End Using
        End Using

    End Sub

    Private Sub TestConnection(ByVal cmbServer As ComboBox, ByVal blnIntegratedSecurity As Boolean, ByVal txtUsername As TextBox, ByVal txtPassword As TextBox, ByVal cmbDatastore As ComboBox)

        Dim scbConnection As SqlConnectionStringBuilder
        Dim sqlConn As SqlConnection

        'Check connection fields
        If cmbServer.Text.Length = 0 Then
            MsgBox("Please select a server.", MsgBoxStyle.Critical, "Test Connection")
            cmbServer.Focus()
            Exit Sub
        ElseIf txtUsername.Text.Length = 0 And blnIntegratedSecurity = False Then
            MsgBox("Please enter a username.", MsgBoxStyle.Critical, "Test Connection")
            txtUsername.Focus()
            Exit Sub
        ElseIf txtPassword.Text.Length = 0 And blnIntegratedSecurity = False Then
            MsgBox("Please enter a password.", MsgBoxStyle.Critical, "Test Connection")
            txtPassword.Focus()
            Exit Sub
        ElseIf cmbDatastore.Text.Length = 0 Then
            MsgBox("Please select a data store.", MsgBoxStyle.Critical, "Test Connection")
            cmbDatastore.Focus()
            Exit Sub
        End If

        'Show wait cursor
        Me.Cursor = Cursors.WaitCursor

        ' The catch shows the error and does not rethrow, so the cursor reset below runs on both
        ' paths.
        Try

            'Create connection string builder
            scbConnection = New SqlConnectionStringBuilder

            'Build connection string
            scbConnection.DataSource = cmbServer.Text
            scbConnection.UserID = txtUsername.Text
            scbConnection.Password = txtPassword.Text
            scbConnection.InitialCatalog = cmbDatastore.Text
            scbConnection.IntegratedSecurity = blnIntegratedSecurity
            scbConnection.ConnectTimeout = 15

            'Create connection
            sqlConn = New SqlConnection(scbConnection.ConnectionString)
            ' The connection is closed as soon as it opens. The test only proves that the open
            ' succeeds.
            Using sqlConn

                'Open connection
                sqlConn.Open()

            End Using

            'Inform user of success
            MsgBox("Connection successful!", MsgBoxStyle.OkOnly, "Test Connection")

        Catch ex As Exception
            'Inform user of failure
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Test Connection")
        End Try

        'Show default cursor
        Me.Cursor = Cursors.Default

    End Sub

#End Region

    Private Sub LoadValnevikSettings()
        'Load settings
        rbValnevikDirect.Checked = Settings.ValnevikConnectionMethod = "VALNEVIK"
        rbValnevikDsn.Checked = Settings.ValnevikConnectionMethod = "DSN"

        txtValnevikDsn.Text = Settings.ValnevikDsnName
        txtValnevikCompanyFile.Text = Settings.ValnevikDatabase
        txtValnevikUsername.Text = Settings.ValnevikUserID
        txtValnevikPassword.Text = Settings.ValnevikPassword
        txtValnevikExecutable.Text = Settings.ValnevikExecutable

    End Sub

    Public Sub SaveValnevikSettings()

        'Save settings
        If rbValnevikDirect.Checked Then
            Settings.ValnevikConnectionMethod = "VALNEVIK"
        End If

        If rbValnevikDsn.Checked Then
            Settings.ValnevikConnectionMethod = "DSN"
        End If

        Settings.ValnevikDsnName = txtValnevikDsn.Text
        Settings.ValnevikDatabase = txtValnevikCompanyFile.Text
        Settings.ValnevikUserID = txtValnevikUsername.Text
        Settings.ValnevikPassword = txtValnevikPassword.Text
        Settings.ValnevikExecutable = txtValnevikExecutable.Text

    End Sub

    Private Sub butValnevikCompanyFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butValnevikCompanyFile.Click

        ' The current path seeds the dialog's file name and starting folder.
        Dim fiCompanyFile As New IO.FileInfo(txtValnevikCompanyFile.Text)

        'Setup browse dialog
        ofdBrowse.DefaultExt = "myo"
        ofdBrowse.Filter = "VALNEVIK Files (*.myo)|*.myo|All Files|*.*"
        ofdBrowse.Title = "Select VALNEVIK Company File"
        ofdBrowse.FileName = fiCompanyFile.Name
        ofdBrowse.InitialDirectory = fiCompanyFile.DirectoryName

        'Show browse dialog
        If ofdBrowse.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'Update filename
            txtValnevikCompanyFile.Text = ofdBrowse.FileName
        End If

    End Sub

    Private Sub butValnevikExecutable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butValnevikExecutable.Click

        Dim fiValnevikExecutable As New IO.FileInfo(txtValnevikExecutable.Text)

        'Setup browse dialog
        ofdBrowse.DefaultExt = "exe"
        ' The first filter matches only a file named myobp.exe.
        ofdBrowse.Filter = "VALNEVIK Executable|myobp.exe|All Executables|*.exe|All Files|*.*"
        ofdBrowse.Title = "Select VALNEVIK Executable"
        ofdBrowse.FileName = fiValnevikExecutable.Name
        ofdBrowse.InitialDirectory = fiValnevikExecutable.DirectoryName

        'Show browse dialog
        If ofdBrowse.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'Update filename
            txtValnevikExecutable.Text = ofdBrowse.FileName
        End If

    End Sub

    Private Sub LoadCustomersSyncSettings()

        chkIncludeAccBalance.Checked = Settings.IncludeAccountBalance
        chkUseDefaultAccType.Checked = Settings.UseDefaultAccountType
        chkUseDefaultSaleProduct.Checked = Settings.UseDefaultSaleProduct
        txtCreditLimit.Text = Settings.AccountCreditLimit

        'Populate account types
        cmbAcctype.DataSource = clsDbAccountType.GetDataTableSort("[Description] ASC")
        cmbAcctype.DisplayMember = "Description"
        cmbAcctype.ValueMember = "ID"
        ' SelectedValue is set after DataSource and ValueMember so it can be matched against the
        ' ID column.
        cmbAcctype.SelectedValue = Settings.AccountTypeID

    End Sub

    Private Sub SaveCustomersSyncSettings()

        Settings.IncludeAccountBalance = chkIncludeAccBalance.Checked
        Settings.UseDefaultAccountType = chkUseDefaultAccType.Checked
        ' CInt and CDec throw on an empty selection or non-numeric credit limit text. SaveSettings
        ' then stops before Settings.SaveSettings, so nothing is written to disk.
        Settings.AccountTypeID = CInt(cmbAcctype.SelectedValue)
        Settings.AccountCreditLimit = CDec(txtCreditLimit.Text)

    End Sub

    Private Sub LoadSalesSyncSettings()

        chkUseBinLocationAsJobNumber.Checked = Settings.UseBinLocationAsJobNumber
        chkUseSalesRepAsSalesperson.Checked = Settings.UseSalesRepAsSalesperson
        chkIncludePayments.Checked = Settings.IncludePayments
        txtDefaultDepositAccount.Text = Settings.DefaultDepositAccountNo


        For Each strTenderMapping As String In Settings.RmsTenderTypes

            ' Each stored mapping has the form "tender,account number,account name". Entries with
            ' fewer than three fields are skipped, and any fields past the third are dropped.
            Dim strTenderItems() As String = strTenderMapping.Split(",")

            If strTenderItems.Length > 2 Then

                lstTenderTypeMapping.Items.Add(New ListViewItem(New String() {strTenderItems(0), strTenderItems(1), strTenderItems(2)}))

            End If

        Next

        'Populate tender types list
        cmbRMSTender.DataSource = clsDbTender.GetDataTableSort("[Description] ASC", New SqlParameter("@Inactive", False))
        cmbRMSTender.DisplayMember = "Description"
        cmbRMSTender.ValueMember = "ID"

        ' The accounting connection is opened while the form loads. A failure to open it ends
        ' this load, and LoadSettings reports it.
        Using cn As OdbcConnection = clsValnevikInterface.GetOdbcConnection(True)

            'Open connection
            cn.Open()

            'Get list of deposit accounts
            Dim dt As DataTable = clsValnevik.ReadDepositAccount(cn)

            'Populate combo box
            cmbValneVikDepositAccount.DataSource = dt
            cmbValneVikDepositAccount.DisplayMember = "AccountName"
            cmbValneVikDepositAccount.ValueMember = "AccountNumber"

            'Close connection
            cn.Close()

        End Using

    End Sub

    Private Sub SaveSalesSyncSettings()

        Settings.UseBinLocationAsJobNumber = chkUseBinLocationAsJobNumber.Checked
        Settings.UseSalesRepAsSalesperson = chkUseSalesRepAsSalesperson.Checked
        ' The checkbox sits on the Sales tab, but its value is loaded in
        ' LoadCustomersSyncSettings.
        Settings.UseDefaultSaleProduct = chkUseDefaultSaleProduct.Checked
        Settings.IncludePayments = chkIncludePayments.Checked
        Settings.DefaultDepositAccountNo = txtDefaultDepositAccount.Text.Trim

        Settings.RmsTenderTypes.Clear()
        For Each lsItem As ListViewItem In lstTenderTypeMapping.Items

            ' This writes the same three-field format that LoadSalesSyncSettings parses, in the
            ' column order of lstTenderTypeMapping.
            Settings.RmsTenderTypes.Add(lsItem.Text & "," & lsItem.SubItems(1).Text & "," & lsItem.SubItems(2).Text)

        Next

    End Sub

    Public Function ParseSyncType(ByVal strSyncType As String) As SyncType
        ' The strings must match the designer's combo items exactly. Any other text, including
        ' empty, becomes None.
        If strSyncType = "From VALNEVIK to RMS" Then
            Return SyncType.ToRMS
        ElseIf strSyncType = "From RMS to VALNEVIK" Then
            Return SyncType.ToVALNEVIK
        ElseIf strSyncType = "Both" Then
            Return SyncType.Both
        Else
            Return SyncType.None
        End If
    End Function

    Public Function PopulateSyncType(ByVal stType As SyncType) As String
        Select Case stType
            Case SyncType.None
                Return "Do not sync"
            Case SyncType.ToVALNEVIK
                Return "From RMS to VALNEVIK"
            Case SyncType.ToRMS
                Return "From VALNEVIK to RMS"
            Case SyncType.Both
                Return "Both"
            Case Else
                ' This returns "0", which matches no combo item.
                Return CStr(0)
        End Select
    End Function

    Private Sub chkUseDefaultAccType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseDefaultAccType.CheckedChanged
        ' The account type and credit limit are editable only while the default account type is in
        ' use.
        cmbAcctype.Enabled = chkUseDefaultAccType.Checked
        txtCreditLimit.Enabled = chkUseDefaultAccType.Checked
    End Sub

    Private Sub butTenderTypeAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTenderTypeAdd.Click

        For Each lsItem As ListViewItem In Me.lstTenderTypeMapping.Items
            ' The comparison is trimmed and case-insensitive, so " cash" matches "Cash". A
            ' duplicate tender is ignored without a message.
            If cmbRMSTender.Text.Trim.ToLower = lsItem.Text.Trim.ToLower Then
                Exit Sub
            End If
        Next

        ' The columns follow ColumnHeader1 to 3. SelectedValue is the AccountNumber column and
        ' Text is the AccountName display text.
        lstTenderTypeMapping.Items.Add(New ListViewItem(New String() {Me.cmbRMSTender.Text, Me.cmbValneVikDepositAccount.SelectedValue, Me.cmbValneVikDepositAccount.Text}))

    End Sub

    Private Sub butTenderTypeRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTenderTypeRemove.Click

        For Each lsRow As ListViewItem In Me.lstTenderTypeMapping.SelectedItems
            lstTenderTypeMapping.Items.Remove(lsRow)
        Next

    End Sub

End Class
