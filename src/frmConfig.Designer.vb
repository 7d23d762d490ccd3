<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.butOk = New System.Windows.Forms.Button
        Me.butCancel = New System.Windows.Forms.Button
        Me.ofdBrowse = New System.Windows.Forms.OpenFileDialog
        Me.tpSales = New System.Windows.Forms.TabPage
        Me.lblSalesSyncLabel = New System.Windows.Forms.Label
        Me.cmbSalesSync = New System.Windows.Forms.ComboBox
        Me.txtDefaultDepositAccount = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbValneVikDepositAccount = New System.Windows.Forms.ComboBox
        Me.cmbRMSTender = New System.Windows.Forms.ComboBox
        Me.butTenderTypeRemove = New System.Windows.Forms.Button
        Me.butTenderTypeAdd = New System.Windows.Forms.Button
        Me.lstTenderTypeMapping = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.lblBinLocationToJobNumberLabel = New System.Windows.Forms.Label
        Me.chkIncludePayments = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblIncludeSalesperson = New System.Windows.Forms.Label
        Me.lblIncludePayments = New System.Windows.Forms.Label
        Me.chkUseBinLocationAsJobNumber = New System.Windows.Forms.CheckBox
        Me.chkUseDefaultSaleProduct = New System.Windows.Forms.CheckBox
        Me.chkUseSalesRepAsSalesperson = New System.Windows.Forms.CheckBox
        Me.tpValnevik = New System.Windows.Forms.TabPage
        Me.butValnevikExecutable = New System.Windows.Forms.Button
        Me.butValnevikCompanyFile = New System.Windows.Forms.Button
        Me.txtValnevikExecutable = New System.Windows.Forms.TextBox
        Me.txtValnevikUsername = New System.Windows.Forms.TextBox
        Me.txtValnevikCompanyFile = New System.Windows.Forms.TextBox
        Me.txtValnevikDsn = New System.Windows.Forms.TextBox
        Me.lblValnevikExecutableLabel = New System.Windows.Forms.Label
        Me.txtValnevikPassword = New System.Windows.Forms.TextBox
        Me.lblValnevikPasswordLabel = New System.Windows.Forms.Label
        Me.lblValnevikUsernameLabel = New System.Windows.Forms.Label
        Me.lblValnevikCompanyFileLabel = New System.Windows.Forms.Label
        Me.lblValnevikDsnNameLabel = New System.Windows.Forms.Label
        Me.rbValnevikDirect = New System.Windows.Forms.RadioButton
        Me.rbValnevikDsn = New System.Windows.Forms.RadioButton
        Me.tpRmsDatabase = New System.Windows.Forms.TabPage
        Me.lblRmsAuthenticationLabel = New System.Windows.Forms.Label
        Me.cmbRmsAuthentication = New System.Windows.Forms.ComboBox
        Me.cmbRmsServer = New System.Windows.Forms.ComboBox
        Me.txtRmsPassword = New System.Windows.Forms.TextBox
        Me.txtRmsUsername = New System.Windows.Forms.TextBox
        Me.lblRmsDatastoreLabel = New System.Windows.Forms.Label
        Me.butRmsTestConnection = New System.Windows.Forms.Button
        Me.cmbRmsDatastore = New System.Windows.Forms.ComboBox
        Me.lblRmsServerLabel = New System.Windows.Forms.Label
        Me.lblRmsUsernameLabel = New System.Windows.Forms.Label
        Me.lblRmsPasswordLabel = New System.Windows.Forms.Label
        Me.tpSync = New System.Windows.Forms.TabPage
        Me.cmbSuppliersSync = New System.Windows.Forms.ComboBox
        Me.cmbPurchasesSync = New System.Windows.Forms.ComboBox
        Me.lblSuppliersSyncLabel = New System.Windows.Forms.Label
        Me.lblPurchasesSyncLAbel = New System.Windows.Forms.Label
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.chkUseDefaultCustomer = New System.Windows.Forms.CheckBox
        Me.butAccountPaymentTypesRemove = New System.Windows.Forms.Button
        Me.butAccountPaymentTypesAdd = New System.Windows.Forms.Button
        Me.txtAccountPaymentTypesAdd = New System.Windows.Forms.TextBox
        Me.txtDefaultSaleCustomer = New System.Windows.Forms.TextBox
        Me.txtPurchaseNumberPrefix = New System.Windows.Forms.TextBox
        Me.txtInvoiceNumberPrefix = New System.Windows.Forms.TextBox
        Me.txtDefaultSaleProduct = New System.Windows.Forms.TextBox
        Me.lstAccountPaymentTypes = New System.Windows.Forms.ListBox
        Me.lblAccountPaymentTypesLabel = New System.Windows.Forms.Label
        Me.lblDefaultSaleCustomerLabel = New System.Windows.Forms.Label
        Me.lblPurchaseNumberPrefixLabel = New System.Windows.Forms.Label
        Me.lblInvoiceNumberPrefixLabel = New System.Windows.Forms.Label
        Me.lblDefaultSaleProductLabel = New System.Windows.Forms.Label
        Me.nudGstPercentage = New System.Windows.Forms.NumericUpDown
        Me.lblGstPercentageLabel = New System.Windows.Forms.Label
        Me.tcConfiguration = New System.Windows.Forms.TabControl
        Me.tbCustomers = New System.Windows.Forms.TabPage
        Me.txtCreditLimit = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbAcctype = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkUseDefaultAccType = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkIncludeAccBalance = New System.Windows.Forms.CheckBox
        Me.cmbCustomersSync = New System.Windows.Forms.ComboBox
        Me.lblCustomersSyncLabel = New System.Windows.Forms.Label
        Me.tpItems = New System.Windows.Forms.TabPage
        Me.txtItemIncomeAcc = New System.Windows.Forms.TextBox
        Me.cmbItemsSync = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.tpSales.SuspendLayout()
        Me.tpValnevik.SuspendLayout()
        Me.tpRmsDatabase.SuspendLayout()
        Me.tpSync.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        CType(Me.nudGstPercentage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcConfiguration.SuspendLayout()
        Me.tbCustomers.SuspendLayout()
        Me.tpItems.SuspendLayout()
        Me.SuspendLayout()
        '
        'butOk
        '
        Me.butOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOk.Location = New System.Drawing.Point(322, 389)
        Me.butOk.Name = "butOk"
        Me.butOk.Size = New System.Drawing.Size(75, 23)
        Me.butOk.TabIndex = 1
        Me.butOk.Text = "&OK"
        Me.butOk.UseVisualStyleBackColor = True
        '
        'butCancel
        '
        Me.butCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butCancel.Location = New System.Drawing.Point(403, 389)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(75, 23)
        Me.butCancel.TabIndex = 2
        Me.butCancel.Text = "&Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'tpSales
        '
        Me.tpSales.Controls.Add(Me.lblSalesSyncLabel)
        Me.tpSales.Controls.Add(Me.cmbSalesSync)
        Me.tpSales.Controls.Add(Me.txtDefaultDepositAccount)
        Me.tpSales.Controls.Add(Me.Label5)
        Me.tpSales.Controls.Add(Me.cmbValneVikDepositAccount)
        Me.tpSales.Controls.Add(Me.cmbRMSTender)
        Me.tpSales.Controls.Add(Me.butTenderTypeRemove)
        Me.tpSales.Controls.Add(Me.butTenderTypeAdd)
        Me.tpSales.Controls.Add(Me.lstTenderTypeMapping)
        Me.tpSales.Controls.Add(Me.lblBinLocationToJobNumberLabel)
        Me.tpSales.Controls.Add(Me.chkIncludePayments)
        Me.tpSales.Controls.Add(Me.Label6)
        Me.tpSales.Controls.Add(Me.lblIncludeSalesperson)
        Me.tpSales.Controls.Add(Me.lblIncludePayments)
        Me.tpSales.Controls.Add(Me.chkUseBinLocationAsJobNumber)
        Me.tpSales.Controls.Add(Me.chkUseDefaultSaleProduct)
        Me.tpSales.Controls.Add(Me.chkUseSalesRepAsSalesperson)
        Me.tpSales.Location = New System.Drawing.Point(4, 22)
        Me.tpSales.Name = "tpSales"
        Me.tpSales.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSales.Size = New System.Drawing.Size(458, 345)
        Me.tpSales.TabIndex = 4
        Me.tpSales.Text = "Sales"
        Me.tpSales.UseVisualStyleBackColor = True
        '
        'lblSalesSyncLabel
        '
        Me.lblSalesSyncLabel.AutoSize = True
        Me.lblSalesSyncLabel.Location = New System.Drawing.Point(6, 9)
        Me.lblSalesSyncLabel.Name = "lblSalesSyncLabel"
        Me.lblSalesSyncLabel.Size = New System.Drawing.Size(36, 13)
        Me.lblSalesSyncLabel.TabIndex = 39
        Me.lblSalesSyncLabel.Text = "Sales:"
        '
        'cmbSalesSync
        '
        Me.cmbSalesSync.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSalesSync.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSalesSync.FormattingEnabled = True
        Me.cmbSalesSync.Items.AddRange(New Object() {"Do not sync", "From RMS to VALNEVIK", "From VALNEVIK to RMS", "Both"})
        Me.cmbSalesSync.Location = New System.Drawing.Point(179, 6)
        Me.cmbSalesSync.Name = "cmbSalesSync"
        Me.cmbSalesSync.Size = New System.Drawing.Size(273, 21)
        Me.cmbSalesSync.TabIndex = 40
        '
        'txtDefaultDepositAccount
        '
        Me.txtDefaultDepositAccount.Location = New System.Drawing.Point(179, 83)
        Me.txtDefaultDepositAccount.Name = "txtDefaultDepositAccount"
        Me.txtDefaultDepositAccount.Size = New System.Drawing.Size(115, 20)
        Me.txtDefaultDepositAccount.TabIndex = 38
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(59, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 13)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Default Account No:"
        '
        'cmbValneVikDepositAccount
        '
        Me.cmbValneVikDepositAccount.FormattingEnabled = True
        Me.cmbValneVikDepositAccount.Location = New System.Drawing.Point(165, 215)
        Me.cmbValneVikDepositAccount.Name = "cmbValneVikDepositAccount"
        Me.cmbValneVikDepositAccount.Size = New System.Drawing.Size(257, 21)
        Me.cmbValneVikDepositAccount.TabIndex = 35
        '
        'cmbRMSTender
        '
        Me.cmbRMSTender.FormattingEnabled = True
        Me.cmbRMSTender.Location = New System.Drawing.Point(38, 215)
        Me.cmbRMSTender.Name = "cmbRMSTender"
        Me.cmbRMSTender.Size = New System.Drawing.Size(121, 21)
        Me.cmbRMSTender.TabIndex = 36
        '
        'butTenderTypeRemove
        '
        Me.butTenderTypeRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butTenderTypeRemove.Location = New System.Drawing.Point(9, 183)
        Me.butTenderTypeRemove.Name = "butTenderTypeRemove"
        Me.butTenderTypeRemove.Size = New System.Drawing.Size(23, 23)
        Me.butTenderTypeRemove.TabIndex = 33
        Me.butTenderTypeRemove.Text = "-"
        Me.butTenderTypeRemove.UseVisualStyleBackColor = True
        '
        'butTenderTypeAdd
        '
        Me.butTenderTypeAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butTenderTypeAdd.Location = New System.Drawing.Point(9, 251)
        Me.butTenderTypeAdd.Name = "butTenderTypeAdd"
        Me.butTenderTypeAdd.Size = New System.Drawing.Size(23, 23)
        Me.butTenderTypeAdd.TabIndex = 34
        Me.butTenderTypeAdd.Text = "+"
        Me.butTenderTypeAdd.UseVisualStyleBackColor = True
        '
        'lstTenderTypeMapping
        '
        Me.lstTenderTypeMapping.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lstTenderTypeMapping.FullRowSelect = True
        Me.lstTenderTypeMapping.Location = New System.Drawing.Point(38, 109)
        Me.lstTenderTypeMapping.Name = "lstTenderTypeMapping"
        Me.lstTenderTypeMapping.Size = New System.Drawing.Size(384, 97)
        Me.lstTenderTypeMapping.TabIndex = 32
        Me.lstTenderTypeMapping.UseCompatibleStateImageBehavior = False
        Me.lstTenderTypeMapping.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "RMS Tender Type"
        Me.ColumnHeader1.Width = 120
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "AccountNo"
        Me.ColumnHeader2.Width = 70
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ValneVik Deposit Account"
        Me.ColumnHeader3.Width = 180
        '
        'lblBinLocationToJobNumberLabel
        '
        Me.lblBinLocationToJobNumberLabel.AutoSize = True
        Me.lblBinLocationToJobNumberLabel.Location = New System.Drawing.Point(6, 41)
        Me.lblBinLocationToJobNumberLabel.Name = "lblBinLocationToJobNumberLabel"
        Me.lblBinLocationToJobNumberLabel.Size = New System.Drawing.Size(165, 13)
        Me.lblBinLocationToJobNumberLabel.TabIndex = 24
        Me.lblBinLocationToJobNumberLabel.Text = "Use Bin Location as Job Number:"
        '
        'chkIncludePayments
        '
        Me.chkIncludePayments.AutoSize = True
        Me.chkIncludePayments.Location = New System.Drawing.Point(179, 60)
        Me.chkIncludePayments.Name = "chkIncludePayments"
        Me.chkIncludePayments.Size = New System.Drawing.Size(15, 14)
        Me.chkIncludePayments.TabIndex = 31
        Me.chkIncludePayments.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(228, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(130, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Use Default Sale Product:"
        '
        'lblIncludeSalesperson
        '
        Me.lblIncludeSalesperson.AutoSize = True
        Me.lblIncludeSalesperson.Location = New System.Drawing.Point(228, 41)
        Me.lblIncludeSalesperson.Name = "lblIncludeSalesperson"
        Me.lblIncludeSalesperson.Size = New System.Drawing.Size(156, 13)
        Me.lblIncludeSalesperson.TabIndex = 27
        Me.lblIncludeSalesperson.Text = "Use Sales Rep as Salesperson:"
        '
        'lblIncludePayments
        '
        Me.lblIncludePayments.AutoSize = True
        Me.lblIncludePayments.Location = New System.Drawing.Point(6, 61)
        Me.lblIncludePayments.Name = "lblIncludePayments"
        Me.lblIncludePayments.Size = New System.Drawing.Size(140, 13)
        Me.lblIncludePayments.TabIndex = 30
        Me.lblIncludePayments.Text = "Include Payments with Sale:"
        '
        'chkUseBinLocationAsJobNumber
        '
        Me.chkUseBinLocationAsJobNumber.AutoSize = True
        Me.chkUseBinLocationAsJobNumber.Location = New System.Drawing.Point(179, 40)
        Me.chkUseBinLocationAsJobNumber.Name = "chkUseBinLocationAsJobNumber"
        Me.chkUseBinLocationAsJobNumber.Size = New System.Drawing.Size(15, 14)
        Me.chkUseBinLocationAsJobNumber.TabIndex = 25
        Me.chkUseBinLocationAsJobNumber.UseVisualStyleBackColor = True
        '
        'chkUseDefaultSaleProduct
        '
        Me.chkUseDefaultSaleProduct.AutoSize = True
        Me.chkUseDefaultSaleProduct.Location = New System.Drawing.Point(392, 60)
        Me.chkUseDefaultSaleProduct.Name = "chkUseDefaultSaleProduct"
        Me.chkUseDefaultSaleProduct.Size = New System.Drawing.Size(15, 14)
        Me.chkUseDefaultSaleProduct.TabIndex = 28
        Me.chkUseDefaultSaleProduct.UseVisualStyleBackColor = True
        '
        'chkUseSalesRepAsSalesperson
        '
        Me.chkUseSalesRepAsSalesperson.AutoSize = True
        Me.chkUseSalesRepAsSalesperson.Location = New System.Drawing.Point(392, 40)
        Me.chkUseSalesRepAsSalesperson.Name = "chkUseSalesRepAsSalesperson"
        Me.chkUseSalesRepAsSalesperson.Size = New System.Drawing.Size(15, 14)
        Me.chkUseSalesRepAsSalesperson.TabIndex = 29
        Me.chkUseSalesRepAsSalesperson.UseVisualStyleBackColor = True
        '
        'tpValnevik
        '
        Me.tpValnevik.Controls.Add(Me.butValnevikExecutable)
        Me.tpValnevik.Controls.Add(Me.butValnevikCompanyFile)
        Me.tpValnevik.Controls.Add(Me.txtValnevikExecutable)
        Me.tpValnevik.Controls.Add(Me.txtValnevikUsername)
        Me.tpValnevik.Controls.Add(Me.txtValnevikCompanyFile)
        Me.tpValnevik.Controls.Add(Me.txtValnevikDsn)
        Me.tpValnevik.Controls.Add(Me.lblValnevikExecutableLabel)
        Me.tpValnevik.Controls.Add(Me.txtValnevikPassword)
        Me.tpValnevik.Controls.Add(Me.lblValnevikPasswordLabel)
        Me.tpValnevik.Controls.Add(Me.lblValnevikUsernameLabel)
        Me.tpValnevik.Controls.Add(Me.lblValnevikCompanyFileLabel)
        Me.tpValnevik.Controls.Add(Me.lblValnevikDsnNameLabel)
        Me.tpValnevik.Controls.Add(Me.rbValnevikDirect)
        Me.tpValnevik.Controls.Add(Me.rbValnevikDsn)
        Me.tpValnevik.Location = New System.Drawing.Point(4, 22)
        Me.tpValnevik.Name = "tpValnevik"
        Me.tpValnevik.Padding = New System.Windows.Forms.Padding(3)
        Me.tpValnevik.Size = New System.Drawing.Size(458, 345)
        Me.tpValnevik.TabIndex = 3
        Me.tpValnevik.Text = "VALNEVIK Connection"
        Me.tpValnevik.UseVisualStyleBackColor = True
        '
        'butValnevikExecutable
        '
        Me.butValnevikExecutable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butValnevikExecutable.Location = New System.Drawing.Point(427, 157)
        Me.butValnevikExecutable.Name = "butValnevikExecutable"
        Me.butValnevikExecutable.Size = New System.Drawing.Size(25, 20)
        Me.butValnevikExecutable.TabIndex = 13
        Me.butValnevikExecutable.Text = "..."
        Me.butValnevikExecutable.UseVisualStyleBackColor = True
        '
        'butValnevikCompanyFile
        '
        Me.butValnevikCompanyFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butValnevikCompanyFile.Location = New System.Drawing.Point(427, 79)
        Me.butValnevikCompanyFile.Name = "butValnevikCompanyFile"
        Me.butValnevikCompanyFile.Size = New System.Drawing.Size(25, 20)
        Me.butValnevikCompanyFile.TabIndex = 6
        Me.butValnevikCompanyFile.Text = "..."
        Me.butValnevikCompanyFile.UseVisualStyleBackColor = True
        '
        'txtValnevikExecutable
        '
        Me.txtValnevikExecutable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValnevikExecutable.Location = New System.Drawing.Point(135, 156)
        Me.txtValnevikExecutable.Name = "txtValnevikExecutable"
        Me.txtValnevikExecutable.Size = New System.Drawing.Size(286, 20)
        Me.txtValnevikExecutable.TabIndex = 12
        '
        'txtValnevikUsername
        '
        Me.txtValnevikUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValnevikUsername.Location = New System.Drawing.Point(135, 104)
        Me.txtValnevikUsername.Name = "txtValnevikUsername"
        Me.txtValnevikUsername.Size = New System.Drawing.Size(286, 20)
        Me.txtValnevikUsername.TabIndex = 8
        '
        'txtValnevikCompanyFile
        '
        Me.txtValnevikCompanyFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValnevikCompanyFile.Location = New System.Drawing.Point(135, 78)
        Me.txtValnevikCompanyFile.Name = "txtValnevikCompanyFile"
        Me.txtValnevikCompanyFile.Size = New System.Drawing.Size(286, 20)
        Me.txtValnevikCompanyFile.TabIndex = 5
        '
        'txtValnevikDsn
        '
        Me.txtValnevikDsn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValnevikDsn.Location = New System.Drawing.Point(135, 29)
        Me.txtValnevikDsn.Name = "txtValnevikDsn"
        Me.txtValnevikDsn.Size = New System.Drawing.Size(286, 20)
        Me.txtValnevikDsn.TabIndex = 2
        '
        'lblValnevikExecutableLabel
        '
        Me.lblValnevikExecutableLabel.AutoSize = True
        Me.lblValnevikExecutableLabel.Location = New System.Drawing.Point(32, 160)
        Me.lblValnevikExecutableLabel.Name = "lblValnevikExecutableLabel"
        Me.lblValnevikExecutableLabel.Size = New System.Drawing.Size(97, 13)
        Me.lblValnevikExecutableLabel.TabIndex = 11
        Me.lblValnevikExecutableLabel.Text = "VALNEVIK Executable:"
        '
        'txtValnevikPassword
        '
        Me.txtValnevikPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValnevikPassword.Location = New System.Drawing.Point(135, 130)
        Me.txtValnevikPassword.Name = "txtValnevikPassword"
        Me.txtValnevikPassword.Size = New System.Drawing.Size(286, 20)
        Me.txtValnevikPassword.TabIndex = 10
        Me.txtValnevikPassword.UseSystemPasswordChar = True
        '
        'lblValnevikPasswordLabel
        '
        Me.lblValnevikPasswordLabel.AutoSize = True
        Me.lblValnevikPasswordLabel.Location = New System.Drawing.Point(32, 134)
        Me.lblValnevikPasswordLabel.Name = "lblValnevikPasswordLabel"
        Me.lblValnevikPasswordLabel.Size = New System.Drawing.Size(56, 13)
        Me.lblValnevikPasswordLabel.TabIndex = 9
        Me.lblValnevikPasswordLabel.Text = "Password:"
        '
        'lblValnevikUsernameLabel
        '
        Me.lblValnevikUsernameLabel.AutoSize = True
        Me.lblValnevikUsernameLabel.Location = New System.Drawing.Point(32, 108)
        Me.lblValnevikUsernameLabel.Name = "lblValnevikUsernameLabel"
        Me.lblValnevikUsernameLabel.Size = New System.Drawing.Size(58, 13)
        Me.lblValnevikUsernameLabel.TabIndex = 7
        Me.lblValnevikUsernameLabel.Text = "Username:"
        '
        'lblValnevikCompanyFileLabel
        '
        Me.lblValnevikCompanyFileLabel.AutoSize = True
        Me.lblValnevikCompanyFileLabel.Location = New System.Drawing.Point(32, 82)
        Me.lblValnevikCompanyFileLabel.Name = "lblValnevikCompanyFileLabel"
        Me.lblValnevikCompanyFileLabel.Size = New System.Drawing.Size(73, 13)
        Me.lblValnevikCompanyFileLabel.TabIndex = 4
        Me.lblValnevikCompanyFileLabel.Text = "Company File:"
        '
        'lblValnevikDsnNameLabel
        '
        Me.lblValnevikDsnNameLabel.AutoSize = True
        Me.lblValnevikDsnNameLabel.Location = New System.Drawing.Point(32, 32)
        Me.lblValnevikDsnNameLabel.Name = "lblValnevikDsnNameLabel"
        Me.lblValnevikDsnNameLabel.Size = New System.Drawing.Size(64, 13)
        Me.lblValnevikDsnNameLabel.TabIndex = 1
        Me.lblValnevikDsnNameLabel.Text = "DSN Name:"
        '
        'rbValnevikDirect
        '
        Me.rbValnevikDirect.AutoSize = True
        Me.rbValnevikDirect.Location = New System.Drawing.Point(6, 55)
        Me.rbValnevikDirect.Name = "rbValnevikDirect"
        Me.rbValnevikDirect.Size = New System.Drawing.Size(53, 17)
        Me.rbValnevikDirect.TabIndex = 3
        Me.rbValnevikDirect.Text = "Direct"
        Me.rbValnevikDirect.UseVisualStyleBackColor = True
        '
        'rbValnevikDsn
        '
        Me.rbValnevikDsn.AutoSize = True
        Me.rbValnevikDsn.Checked = True
        Me.rbValnevikDsn.Location = New System.Drawing.Point(6, 6)
        Me.rbValnevikDsn.Name = "rbValnevikDsn"
        Me.rbValnevikDsn.Size = New System.Drawing.Size(48, 17)
        Me.rbValnevikDsn.TabIndex = 0
        Me.rbValnevikDsn.TabStop = True
        Me.rbValnevikDsn.Text = "DSN"
        Me.rbValnevikDsn.UseVisualStyleBackColor = True
        '
        'tpRmsDatabase
        '
        Me.tpRmsDatabase.Controls.Add(Me.lblRmsAuthenticationLabel)
        Me.tpRmsDatabase.Controls.Add(Me.cmbRmsAuthentication)
        Me.tpRmsDatabase.Controls.Add(Me.cmbRmsServer)
        Me.tpRmsDatabase.Controls.Add(Me.txtRmsPassword)
        Me.tpRmsDatabase.Controls.Add(Me.txtRmsUsername)
        Me.tpRmsDatabase.Controls.Add(Me.lblRmsDatastoreLabel)
        Me.tpRmsDatabase.Controls.Add(Me.butRmsTestConnection)
        Me.tpRmsDatabase.Controls.Add(Me.cmbRmsDatastore)
        Me.tpRmsDatabase.Controls.Add(Me.lblRmsServerLabel)
        Me.tpRmsDatabase.Controls.Add(Me.lblRmsUsernameLabel)
        Me.tpRmsDatabase.Controls.Add(Me.lblRmsPasswordLabel)
        Me.tpRmsDatabase.Location = New System.Drawing.Point(4, 22)
        Me.tpRmsDatabase.Name = "tpRmsDatabase"
        Me.tpRmsDatabase.Padding = New System.Windows.Forms.Padding(3)
        Me.tpRmsDatabase.Size = New System.Drawing.Size(458, 345)
        Me.tpRmsDatabase.TabIndex = 2
        Me.tpRmsDatabase.Text = "RMS Database"
        Me.tpRmsDatabase.UseVisualStyleBackColor = True
        '
        'lblRmsAuthenticationLabel
        '
        Me.lblRmsAuthenticationLabel.AutoSize = True
        Me.lblRmsAuthenticationLabel.Location = New System.Drawing.Point(6, 36)
        Me.lblRmsAuthenticationLabel.Name = "lblRmsAuthenticationLabel"
        Me.lblRmsAuthenticationLabel.Size = New System.Drawing.Size(78, 13)
        Me.lblRmsAuthenticationLabel.TabIndex = 2
        Me.lblRmsAuthenticationLabel.Text = "Authentication:"
        '
        'cmbRmsAuthentication
        '
        Me.cmbRmsAuthentication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRmsAuthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRmsAuthentication.FormattingEnabled = True
        Me.cmbRmsAuthentication.Items.AddRange(New Object() {"Windows Authentication", "SQL Server Authentication"})
        Me.cmbRmsAuthentication.Location = New System.Drawing.Point(90, 33)
        Me.cmbRmsAuthentication.Name = "cmbRmsAuthentication"
        Me.cmbRmsAuthentication.Size = New System.Drawing.Size(362, 21)
        Me.cmbRmsAuthentication.TabIndex = 3
        '
        'cmbRmsServer
        '
        Me.cmbRmsServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRmsServer.FormattingEnabled = True
        Me.cmbRmsServer.Location = New System.Drawing.Point(90, 6)
        Me.cmbRmsServer.Name = "cmbRmsServer"
        Me.cmbRmsServer.Size = New System.Drawing.Size(362, 21)
        Me.cmbRmsServer.TabIndex = 1
        '
        'txtRmsPassword
        '
        Me.txtRmsPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRmsPassword.Location = New System.Drawing.Point(105, 86)
        Me.txtRmsPassword.Name = "txtRmsPassword"
        Me.txtRmsPassword.Size = New System.Drawing.Size(347, 20)
        Me.txtRmsPassword.TabIndex = 7
        Me.txtRmsPassword.UseSystemPasswordChar = True
        '
        'txtRmsUsername
        '
        Me.txtRmsUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRmsUsername.Location = New System.Drawing.Point(105, 60)
        Me.txtRmsUsername.Name = "txtRmsUsername"
        Me.txtRmsUsername.Size = New System.Drawing.Size(347, 20)
        Me.txtRmsUsername.TabIndex = 5
        '
        'lblRmsDatastoreLabel
        '
        Me.lblRmsDatastoreLabel.AutoSize = True
        Me.lblRmsDatastoreLabel.Location = New System.Drawing.Point(6, 115)
        Me.lblRmsDatastoreLabel.Name = "lblRmsDatastoreLabel"
        Me.lblRmsDatastoreLabel.Size = New System.Drawing.Size(56, 13)
        Me.lblRmsDatastoreLabel.TabIndex = 8
        Me.lblRmsDatastoreLabel.Text = "Datastore:"
        '
        'butRmsTestConnection
        '
        Me.butRmsTestConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butRmsTestConnection.Location = New System.Drawing.Point(339, 139)
        Me.butRmsTestConnection.Name = "butRmsTestConnection"
        Me.butRmsTestConnection.Size = New System.Drawing.Size(113, 23)
        Me.butRmsTestConnection.TabIndex = 21
        Me.butRmsTestConnection.Text = "&Test Connection"
        Me.butRmsTestConnection.UseVisualStyleBackColor = True
        '
        'cmbRmsDatastore
        '
        Me.cmbRmsDatastore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRmsDatastore.FormattingEnabled = True
        Me.cmbRmsDatastore.Location = New System.Drawing.Point(90, 112)
        Me.cmbRmsDatastore.Name = "cmbRmsDatastore"
        Me.cmbRmsDatastore.Size = New System.Drawing.Size(362, 21)
        Me.cmbRmsDatastore.TabIndex = 9
        '
        'lblRmsServerLabel
        '
        Me.lblRmsServerLabel.AutoSize = True
        Me.lblRmsServerLabel.Location = New System.Drawing.Point(6, 9)
        Me.lblRmsServerLabel.Name = "lblRmsServerLabel"
        Me.lblRmsServerLabel.Size = New System.Drawing.Size(70, 13)
        Me.lblRmsServerLabel.TabIndex = 0
        Me.lblRmsServerLabel.Text = "Server name:"
        '
        'lblRmsUsernameLabel
        '
        Me.lblRmsUsernameLabel.AutoSize = True
        Me.lblRmsUsernameLabel.Location = New System.Drawing.Point(21, 63)
        Me.lblRmsUsernameLabel.Name = "lblRmsUsernameLabel"
        Me.lblRmsUsernameLabel.Size = New System.Drawing.Size(36, 13)
        Me.lblRmsUsernameLabel.TabIndex = 4
        Me.lblRmsUsernameLabel.Text = "Login:"
        '
        'lblRmsPasswordLabel
        '
        Me.lblRmsPasswordLabel.AutoSize = True
        Me.lblRmsPasswordLabel.Location = New System.Drawing.Point(21, 89)
        Me.lblRmsPasswordLabel.Name = "lblRmsPasswordLabel"
        Me.lblRmsPasswordLabel.Size = New System.Drawing.Size(56, 13)
        Me.lblRmsPasswordLabel.TabIndex = 6
        Me.lblRmsPasswordLabel.Text = "Password:"
        '
        'tpSync
        '
        Me.tpSync.Controls.Add(Me.cmbSuppliersSync)
        Me.tpSync.Controls.Add(Me.cmbPurchasesSync)
        Me.tpSync.Controls.Add(Me.lblSuppliersSyncLabel)
        Me.tpSync.Controls.Add(Me.lblPurchasesSyncLAbel)
        Me.tpSync.Location = New System.Drawing.Point(4, 22)
        Me.tpSync.Name = "tpSync"
        Me.tpSync.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSync.Size = New System.Drawing.Size(458, 345)
        Me.tpSync.TabIndex = 1
        Me.tpSync.Text = "Others"
        Me.tpSync.UseVisualStyleBackColor = True
        '
        'cmbSuppliersSync
        '
        Me.cmbSuppliersSync.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSuppliersSync.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSuppliersSync.FormattingEnabled = True
        Me.cmbSuppliersSync.Items.AddRange(New Object() {"Do not sync", "From VALNEVIK to RMS"})
        Me.cmbSuppliersSync.Location = New System.Drawing.Point(179, 33)
        Me.cmbSuppliersSync.Name = "cmbSuppliersSync"
        Me.cmbSuppliersSync.Size = New System.Drawing.Size(273, 21)
        Me.cmbSuppliersSync.TabIndex = 3
        '
        'cmbPurchasesSync
        '
        Me.cmbPurchasesSync.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPurchasesSync.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPurchasesSync.FormattingEnabled = True
        Me.cmbPurchasesSync.Items.AddRange(New Object() {"Do not sync", "From RMS to VALNEVIK"})
        Me.cmbPurchasesSync.Location = New System.Drawing.Point(179, 60)
        Me.cmbPurchasesSync.Name = "cmbPurchasesSync"
        Me.cmbPurchasesSync.Size = New System.Drawing.Size(273, 21)
        Me.cmbPurchasesSync.TabIndex = 5
        '
        'lblSuppliersSyncLabel
        '
        Me.lblSuppliersSyncLabel.AutoSize = True
        Me.lblSuppliersSyncLabel.Location = New System.Drawing.Point(6, 36)
        Me.lblSuppliersSyncLabel.Name = "lblSuppliersSyncLabel"
        Me.lblSuppliersSyncLabel.Size = New System.Drawing.Size(53, 13)
        Me.lblSuppliersSyncLabel.TabIndex = 2
        Me.lblSuppliersSyncLabel.Text = "Suppliers:"
        '
        'lblPurchasesSyncLAbel
        '
        Me.lblPurchasesSyncLAbel.AutoSize = True
        Me.lblPurchasesSyncLAbel.Location = New System.Drawing.Point(6, 63)
        Me.lblPurchasesSyncLAbel.Name = "lblPurchasesSyncLAbel"
        Me.lblPurchasesSyncLAbel.Size = New System.Drawing.Size(60, 13)
        Me.lblPurchasesSyncLAbel.TabIndex = 4
        Me.lblPurchasesSyncLAbel.Text = "Purchases:"
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.chkUseDefaultCustomer)
        Me.tpGeneral.Controls.Add(Me.butAccountPaymentTypesRemove)
        Me.tpGeneral.Controls.Add(Me.butAccountPaymentTypesAdd)
        Me.tpGeneral.Controls.Add(Me.txtAccountPaymentTypesAdd)
        Me.tpGeneral.Controls.Add(Me.txtDefaultSaleCustomer)
        Me.tpGeneral.Controls.Add(Me.txtPurchaseNumberPrefix)
        Me.tpGeneral.Controls.Add(Me.txtInvoiceNumberPrefix)
        Me.tpGeneral.Controls.Add(Me.txtDefaultSaleProduct)
        Me.tpGeneral.Controls.Add(Me.lstAccountPaymentTypes)
        Me.tpGeneral.Controls.Add(Me.lblAccountPaymentTypesLabel)
        Me.tpGeneral.Controls.Add(Me.lblDefaultSaleCustomerLabel)
        Me.tpGeneral.Controls.Add(Me.lblPurchaseNumberPrefixLabel)
        Me.tpGeneral.Controls.Add(Me.lblInvoiceNumberPrefixLabel)
        Me.tpGeneral.Controls.Add(Me.lblDefaultSaleProductLabel)
        Me.tpGeneral.Controls.Add(Me.nudGstPercentage)
        Me.tpGeneral.Controls.Add(Me.lblGstPercentageLabel)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(458, 345)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'chkUseDefaultCustomer
        '
        Me.chkUseDefaultCustomer.AutoSize = True
        Me.chkUseDefaultCustomer.Location = New System.Drawing.Point(340, 112)
        Me.chkUseDefaultCustomer.Name = "chkUseDefaultCustomer"
        Me.chkUseDefaultCustomer.Size = New System.Drawing.Size(97, 17)
        Me.chkUseDefaultCustomer.TabIndex = 15
        Me.chkUseDefaultCustomer.Text = "All transactions"
        Me.chkUseDefaultCustomer.UseVisualStyleBackColor = True
        '
        'butAccountPaymentTypesRemove
        '
        Me.butAccountPaymentTypesRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butAccountPaymentTypesRemove.Location = New System.Drawing.Point(6, 316)
        Me.butAccountPaymentTypesRemove.Name = "butAccountPaymentTypesRemove"
        Me.butAccountPaymentTypesRemove.Size = New System.Drawing.Size(23, 23)
        Me.butAccountPaymentTypesRemove.TabIndex = 12
        Me.butAccountPaymentTypesRemove.Text = "-"
        Me.butAccountPaymentTypesRemove.UseVisualStyleBackColor = True
        '
        'butAccountPaymentTypesAdd
        '
        Me.butAccountPaymentTypesAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butAccountPaymentTypesAdd.Location = New System.Drawing.Point(35, 316)
        Me.butAccountPaymentTypesAdd.Name = "butAccountPaymentTypesAdd"
        Me.butAccountPaymentTypesAdd.Size = New System.Drawing.Size(23, 23)
        Me.butAccountPaymentTypesAdd.TabIndex = 13
        Me.butAccountPaymentTypesAdd.Text = "+"
        Me.butAccountPaymentTypesAdd.UseVisualStyleBackColor = True
        '
        'txtAccountPaymentTypesAdd
        '
        Me.txtAccountPaymentTypesAdd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccountPaymentTypesAdd.Location = New System.Drawing.Point(64, 319)
        Me.txtAccountPaymentTypesAdd.Name = "txtAccountPaymentTypesAdd"
        Me.txtAccountPaymentTypesAdd.Size = New System.Drawing.Size(388, 20)
        Me.txtAccountPaymentTypesAdd.TabIndex = 14
        '
        'txtDefaultSaleCustomer
        '
        Me.txtDefaultSaleCustomer.Location = New System.Drawing.Point(136, 110)
        Me.txtDefaultSaleCustomer.Name = "txtDefaultSaleCustomer"
        Me.txtDefaultSaleCustomer.Size = New System.Drawing.Size(197, 20)
        Me.txtDefaultSaleCustomer.TabIndex = 9
        '
        'txtPurchaseNumberPrefix
        '
        Me.txtPurchaseNumberPrefix.Location = New System.Drawing.Point(136, 84)
        Me.txtPurchaseNumberPrefix.Name = "txtPurchaseNumberPrefix"
        Me.txtPurchaseNumberPrefix.Size = New System.Drawing.Size(316, 20)
        Me.txtPurchaseNumberPrefix.TabIndex = 7
        '
        'txtInvoiceNumberPrefix
        '
        Me.txtInvoiceNumberPrefix.Location = New System.Drawing.Point(136, 58)
        Me.txtInvoiceNumberPrefix.Name = "txtInvoiceNumberPrefix"
        Me.txtInvoiceNumberPrefix.Size = New System.Drawing.Size(316, 20)
        Me.txtInvoiceNumberPrefix.TabIndex = 5
        '
        'txtDefaultSaleProduct
        '
        Me.txtDefaultSaleProduct.Location = New System.Drawing.Point(136, 32)
        Me.txtDefaultSaleProduct.Name = "txtDefaultSaleProduct"
        Me.txtDefaultSaleProduct.Size = New System.Drawing.Size(316, 20)
        Me.txtDefaultSaleProduct.TabIndex = 3
        '
        'lstAccountPaymentTypes
        '
        Me.lstAccountPaymentTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAccountPaymentTypes.FormattingEnabled = True
        Me.lstAccountPaymentTypes.IntegralHeight = False
        Me.lstAccountPaymentTypes.Location = New System.Drawing.Point(6, 155)
        Me.lstAccountPaymentTypes.Name = "lstAccountPaymentTypes"
        Me.lstAccountPaymentTypes.Size = New System.Drawing.Size(446, 151)
        Me.lstAccountPaymentTypes.TabIndex = 11
        '
        'lblAccountPaymentTypesLabel
        '
        Me.lblAccountPaymentTypesLabel.AutoSize = True
        Me.lblAccountPaymentTypesLabel.Location = New System.Drawing.Point(6, 139)
        Me.lblAccountPaymentTypesLabel.Name = "lblAccountPaymentTypesLabel"
        Me.lblAccountPaymentTypesLabel.Size = New System.Drawing.Size(154, 13)
        Me.lblAccountPaymentTypesLabel.TabIndex = 10
        Me.lblAccountPaymentTypesLabel.Text = "Store Account Payment Types:"
        '
        'lblDefaultSaleCustomerLabel
        '
        Me.lblDefaultSaleCustomerLabel.AutoSize = True
        Me.lblDefaultSaleCustomerLabel.Location = New System.Drawing.Point(6, 113)
        Me.lblDefaultSaleCustomerLabel.Name = "lblDefaultSaleCustomerLabel"
        Me.lblDefaultSaleCustomerLabel.Size = New System.Drawing.Size(115, 13)
        Me.lblDefaultSaleCustomerLabel.TabIndex = 8
        Me.lblDefaultSaleCustomerLabel.Text = "Default Sale Customer:"
        '
        'lblPurchaseNumberPrefixLabel
        '
        Me.lblPurchaseNumberPrefixLabel.AutoSize = True
        Me.lblPurchaseNumberPrefixLabel.Location = New System.Drawing.Point(6, 87)
        Me.lblPurchaseNumberPrefixLabel.Name = "lblPurchaseNumberPrefixLabel"
        Me.lblPurchaseNumberPrefixLabel.Size = New System.Drawing.Size(124, 13)
        Me.lblPurchaseNumberPrefixLabel.TabIndex = 6
        Me.lblPurchaseNumberPrefixLabel.Text = "Purchase Number Prefix:"
        '
        'lblInvoiceNumberPrefixLabel
        '
        Me.lblInvoiceNumberPrefixLabel.AutoSize = True
        Me.lblInvoiceNumberPrefixLabel.Location = New System.Drawing.Point(6, 61)
        Me.lblInvoiceNumberPrefixLabel.Name = "lblInvoiceNumberPrefixLabel"
        Me.lblInvoiceNumberPrefixLabel.Size = New System.Drawing.Size(114, 13)
        Me.lblInvoiceNumberPrefixLabel.TabIndex = 4
        Me.lblInvoiceNumberPrefixLabel.Text = "Invoice Number Prefix:"
        '
        'lblDefaultSaleProductLabel
        '
        Me.lblDefaultSaleProductLabel.AutoSize = True
        Me.lblDefaultSaleProductLabel.Location = New System.Drawing.Point(6, 35)
        Me.lblDefaultSaleProductLabel.Name = "lblDefaultSaleProductLabel"
        Me.lblDefaultSaleProductLabel.Size = New System.Drawing.Size(108, 13)
        Me.lblDefaultSaleProductLabel.TabIndex = 2
        Me.lblDefaultSaleProductLabel.Text = "Default Sale Product:"
        '
        'nudGstPercentage
        '
        Me.nudGstPercentage.Location = New System.Drawing.Point(136, 6)
        Me.nudGstPercentage.Name = "nudGstPercentage"
        Me.nudGstPercentage.Size = New System.Drawing.Size(316, 20)
        Me.nudGstPercentage.TabIndex = 1
        '
        'lblGstPercentageLabel
        '
        Me.lblGstPercentageLabel.AutoSize = True
        Me.lblGstPercentageLabel.Location = New System.Drawing.Point(6, 8)
        Me.lblGstPercentageLabel.Name = "lblGstPercentageLabel"
        Me.lblGstPercentageLabel.Size = New System.Drawing.Size(90, 13)
        Me.lblGstPercentageLabel.TabIndex = 0
        Me.lblGstPercentageLabel.Text = "GST Percentage:"
        '
        'tcConfiguration
        '
        Me.tcConfiguration.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcConfiguration.Controls.Add(Me.tpGeneral)
        Me.tcConfiguration.Controls.Add(Me.tpRmsDatabase)
        Me.tcConfiguration.Controls.Add(Me.tpValnevik)
        Me.tcConfiguration.Controls.Add(Me.tpSales)
        Me.tcConfiguration.Controls.Add(Me.tbCustomers)
        Me.tcConfiguration.Controls.Add(Me.tpItems)
        Me.tcConfiguration.Controls.Add(Me.tpSync)
        Me.tcConfiguration.Location = New System.Drawing.Point(12, 12)
        Me.tcConfiguration.Multiline = True
        Me.tcConfiguration.Name = "tcConfiguration"
        Me.tcConfiguration.SelectedIndex = 0
        Me.tcConfiguration.Size = New System.Drawing.Size(466, 371)
        Me.tcConfiguration.TabIndex = 0
        '
        'tbCustomers
        '
        Me.tbCustomers.Controls.Add(Me.txtCreditLimit)
        Me.tbCustomers.Controls.Add(Me.Label4)
        Me.tbCustomers.Controls.Add(Me.cmbAcctype)
        Me.tbCustomers.Controls.Add(Me.Label3)
        Me.tbCustomers.Controls.Add(Me.Label2)
        Me.tbCustomers.Controls.Add(Me.chkUseDefaultAccType)
        Me.tbCustomers.Controls.Add(Me.Label1)
        Me.tbCustomers.Controls.Add(Me.chkIncludeAccBalance)
        Me.tbCustomers.Controls.Add(Me.cmbCustomersSync)
        Me.tbCustomers.Controls.Add(Me.lblCustomersSyncLabel)
        Me.tbCustomers.Location = New System.Drawing.Point(4, 22)
        Me.tbCustomers.Name = "tbCustomers"
        Me.tbCustomers.Size = New System.Drawing.Size(458, 345)
        Me.tbCustomers.TabIndex = 6
        Me.tbCustomers.Text = "Customers"
        Me.tbCustomers.UseVisualStyleBackColor = True
        '
        'txtCreditLimit
        '
        Me.txtCreditLimit.Location = New System.Drawing.Point(179, 105)
        Me.txtCreditLimit.Name = "txtCreditLimit"
        Me.txtCreditLimit.Size = New System.Drawing.Size(115, 20)
        Me.txtCreditLimit.TabIndex = 24
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(59, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Credit Limit:"
        '
        'cmbAcctype
        '
        Me.cmbAcctype.FormattingEnabled = True
        Me.cmbAcctype.Location = New System.Drawing.Point(179, 80)
        Me.cmbAcctype.Name = "cmbAcctype"
        Me.cmbAcctype.Size = New System.Drawing.Size(205, 21)
        Me.cmbAcctype.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(59, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Account Type:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Use default Account Type:"
        '
        'chkUseDefaultAccType
        '
        Me.chkUseDefaultAccType.AutoSize = True
        Me.chkUseDefaultAccType.Location = New System.Drawing.Point(179, 60)
        Me.chkUseDefaultAccType.Name = "chkUseDefaultAccType"
        Me.chkUseDefaultAccType.Size = New System.Drawing.Size(15, 14)
        Me.chkUseDefaultAccType.TabIndex = 20
        Me.chkUseDefaultAccType.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Include Account Balance:"
        '
        'chkIncludeAccBalance
        '
        Me.chkIncludeAccBalance.AutoSize = True
        Me.chkIncludeAccBalance.Location = New System.Drawing.Point(179, 40)
        Me.chkIncludeAccBalance.Name = "chkIncludeAccBalance"
        Me.chkIncludeAccBalance.Size = New System.Drawing.Size(15, 14)
        Me.chkIncludeAccBalance.TabIndex = 21
        Me.chkIncludeAccBalance.UseVisualStyleBackColor = True
        '
        'cmbCustomersSync
        '
        Me.cmbCustomersSync.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCustomersSync.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCustomersSync.FormattingEnabled = True
        Me.cmbCustomersSync.Items.AddRange(New Object() {"Do not sync", "From VALNEVIK to RMS"})
        Me.cmbCustomersSync.Location = New System.Drawing.Point(179, 6)
        Me.cmbCustomersSync.Name = "cmbCustomersSync"
        Me.cmbCustomersSync.Size = New System.Drawing.Size(273, 21)
        Me.cmbCustomersSync.TabIndex = 3
        '
        'lblCustomersSyncLabel
        '
        Me.lblCustomersSyncLabel.AutoSize = True
        Me.lblCustomersSyncLabel.Location = New System.Drawing.Point(6, 9)
        Me.lblCustomersSyncLabel.Name = "lblCustomersSyncLabel"
        Me.lblCustomersSyncLabel.Size = New System.Drawing.Size(59, 13)
        Me.lblCustomersSyncLabel.TabIndex = 2
        Me.lblCustomersSyncLabel.Text = "Customers:"
        '
        'tpItems
        '
        Me.tpItems.Controls.Add(Me.txtItemIncomeAcc)
        Me.tpItems.Controls.Add(Me.cmbItemsSync)
        Me.tpItems.Controls.Add(Me.Label9)
        Me.tpItems.Controls.Add(Me.Label8)
        Me.tpItems.Controls.Add(Me.Label7)
        Me.tpItems.Location = New System.Drawing.Point(4, 22)
        Me.tpItems.Name = "tpItems"
        Me.tpItems.Size = New System.Drawing.Size(458, 345)
        Me.tpItems.TabIndex = 5
        Me.tpItems.Text = "Items"
        Me.tpItems.UseVisualStyleBackColor = True
        '
        'txtItemIncomeAcc
        '
        Me.txtItemIncomeAcc.Location = New System.Drawing.Point(179, 33)
        Me.txtItemIncomeAcc.Name = "txtItemIncomeAcc"
        Me.txtItemIncomeAcc.Size = New System.Drawing.Size(142, 20)
        Me.txtItemIncomeAcc.TabIndex = 7
        '
        'cmbItemsSync
        '
        Me.cmbItemsSync.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbItemsSync.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbItemsSync.FormattingEnabled = True
        Me.cmbItemsSync.Items.AddRange(New Object() {"Do not sync", "From RMS to VALNEVIK"})
        Me.cmbItemsSync.Location = New System.Drawing.Point(179, 6)
        Me.cmbItemsSync.Name = "cmbItemsSync"
        Me.cmbItemsSync.Size = New System.Drawing.Size(273, 21)
        Me.cmbItemsSync.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(327, 36)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "(for Tracking Sales)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 36)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "ValneVik Income Account:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Items:"
        '
        'frmConfig
        '
        Me.AcceptButton = Me.butOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butCancel
        Me.ClientSize = New System.Drawing.Size(490, 424)
        Me.Controls.Add(Me.butOk)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.tcConfiguration)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuration"
        Me.tpSales.ResumeLayout(False)
        Me.tpSales.PerformLayout()
        Me.tpValnevik.ResumeLayout(False)
        Me.tpValnevik.PerformLayout()
        Me.tpRmsDatabase.ResumeLayout(False)
        Me.tpRmsDatabase.PerformLayout()
        Me.tpSync.ResumeLayout(False)
        Me.tpSync.PerformLayout()
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        CType(Me.nudGstPercentage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcConfiguration.ResumeLayout(False)
        Me.tbCustomers.ResumeLayout(False)
        Me.tbCustomers.PerformLayout()
        Me.tpItems.ResumeLayout(False)
        Me.tpItems.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents butOk As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents ofdBrowse As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tpSales As System.Windows.Forms.TabPage
    Friend WithEvents tpValnevik As System.Windows.Forms.TabPage
    Friend WithEvents butValnevikExecutable As System.Windows.Forms.Button
    Friend WithEvents butValnevikCompanyFile As System.Windows.Forms.Button
    Friend WithEvents txtValnevikExecutable As System.Windows.Forms.TextBox
    Friend WithEvents txtValnevikUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtValnevikCompanyFile As System.Windows.Forms.TextBox
    Friend WithEvents txtValnevikDsn As System.Windows.Forms.TextBox
    Friend WithEvents lblValnevikExecutableLabel As System.Windows.Forms.Label
    Friend WithEvents txtValnevikPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblValnevikPasswordLabel As System.Windows.Forms.Label
    Friend WithEvents lblValnevikUsernameLabel As System.Windows.Forms.Label
    Friend WithEvents lblValnevikCompanyFileLabel As System.Windows.Forms.Label
    Friend WithEvents lblValnevikDsnNameLabel As System.Windows.Forms.Label
    Friend WithEvents rbValnevikDirect As System.Windows.Forms.RadioButton
    Friend WithEvents rbValnevikDsn As System.Windows.Forms.RadioButton
    Friend WithEvents tpRmsDatabase As System.Windows.Forms.TabPage
    Friend WithEvents lblRmsAuthenticationLabel As System.Windows.Forms.Label
    Friend WithEvents cmbRmsAuthentication As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRmsServer As System.Windows.Forms.ComboBox
    Friend WithEvents txtRmsPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtRmsUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblRmsDatastoreLabel As System.Windows.Forms.Label
    Friend WithEvents butRmsTestConnection As System.Windows.Forms.Button
    Friend WithEvents cmbRmsDatastore As System.Windows.Forms.ComboBox
    Friend WithEvents lblRmsServerLabel As System.Windows.Forms.Label
    Friend WithEvents lblRmsUsernameLabel As System.Windows.Forms.Label
    Friend WithEvents lblRmsPasswordLabel As System.Windows.Forms.Label
    Friend WithEvents tpSync As System.Windows.Forms.TabPage
    Friend WithEvents cmbSuppliersSync As System.Windows.Forms.ComboBox
    Friend WithEvents cmbPurchasesSync As System.Windows.Forms.ComboBox
    Friend WithEvents lblSuppliersSyncLabel As System.Windows.Forms.Label
    Friend WithEvents lblPurchasesSyncLAbel As System.Windows.Forms.Label
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents butAccountPaymentTypesRemove As System.Windows.Forms.Button
    Friend WithEvents butAccountPaymentTypesAdd As System.Windows.Forms.Button
    Friend WithEvents txtAccountPaymentTypesAdd As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultSaleCustomer As System.Windows.Forms.TextBox
    Friend WithEvents txtPurchaseNumberPrefix As System.Windows.Forms.TextBox
    Friend WithEvents txtInvoiceNumberPrefix As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultSaleProduct As System.Windows.Forms.TextBox
    Friend WithEvents lstAccountPaymentTypes As System.Windows.Forms.ListBox
    Friend WithEvents lblAccountPaymentTypesLabel As System.Windows.Forms.Label
    Friend WithEvents lblDefaultSaleCustomerLabel As System.Windows.Forms.Label
    Friend WithEvents lblPurchaseNumberPrefixLabel As System.Windows.Forms.Label
    Friend WithEvents lblInvoiceNumberPrefixLabel As System.Windows.Forms.Label
    Friend WithEvents lblDefaultSaleProductLabel As System.Windows.Forms.Label
    Friend WithEvents nudGstPercentage As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblGstPercentageLabel As System.Windows.Forms.Label
    Friend WithEvents tcConfiguration As System.Windows.Forms.TabControl
    Friend WithEvents chkUseDefaultCustomer As System.Windows.Forms.CheckBox
    Friend WithEvents tpItems As System.Windows.Forms.TabPage
    Friend WithEvents cmbItemsSync As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtItemIncomeAcc As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbCustomers As System.Windows.Forms.TabPage
    Friend WithEvents cmbCustomersSync As System.Windows.Forms.ComboBox
    Friend WithEvents lblCustomersSyncLabel As System.Windows.Forms.Label
    Friend WithEvents txtCreditLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbAcctype As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkUseDefaultAccType As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkIncludeAccBalance As System.Windows.Forms.CheckBox
    Friend WithEvents txtDefaultDepositAccount As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbValneVikDepositAccount As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRMSTender As System.Windows.Forms.ComboBox
    Friend WithEvents butTenderTypeRemove As System.Windows.Forms.Button
    Friend WithEvents butTenderTypeAdd As System.Windows.Forms.Button
    Friend WithEvents lstTenderTypeMapping As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblBinLocationToJobNumberLabel As System.Windows.Forms.Label
    Friend WithEvents chkIncludePayments As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblIncludeSalesperson As System.Windows.Forms.Label
    Friend WithEvents lblIncludePayments As System.Windows.Forms.Label
    Friend WithEvents chkUseBinLocationAsJobNumber As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseDefaultSaleProduct As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseSalesRepAsSalesperson As System.Windows.Forms.CheckBox
    Friend WithEvents lblSalesSyncLabel As System.Windows.Forms.Label
    Friend WithEvents cmbSalesSync As System.Windows.Forms.ComboBox
End Class
