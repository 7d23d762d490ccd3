''' <summary>
''' Synchronise: customers and suppliers from VALNEVIK to RMS and the default
''' customer account type and credit limit, run through frmSync as the program runs them.
''' </summary>
<Collection("StandIns")>
Public Class SyncCustomersTests

    Private ReadOnly m_siStandIns As clsStandIns

    Public Sub New(ByVal siStandIns As clsStandIns)
        m_siStandIns = siStandIns
    End Sub

    ''' <summary>
    ''' Shows frmSync until it closes itself and returns the log of the frmSummary it showed
    ''' (Nothing when it showed none).
    ''' </summary>
    Private Function RunSync() As ValtaVio.modSyncLog.SyncLog
        Dim slLog As ValtaVio.modSyncLog.SyncLog = Nothing
        Dim lstMessages As New List(Of String)
        RunSta(Sub()
                   Using frmRun As New ValtaVio.frmSync, tmrError As New Timer With {.Interval = 200, .Enabled = True}
                       ' On the error path the window stays open: it is closed here and its message kept.
                       AddHandler tmrError.Tick, Sub()
                                                     If frmRun.lblStatus.Text = "Error!" Then lstMessages.Add(frmRun.lblOperation.Text) : frmRun.Close()
                                                 End Sub
                       frmRun.ShowDialog()
                   End Using
               End Sub,
               New Dictionary(Of String, Action(Of Form)) From {{"frmSummary", Sub(frmOpen)
                                                                               slLog = CType(frmOpen, ValtaVio.frmSummary).Log
                                                                               frmOpen.Close()
                                                                           End Sub}}, lstMessages)
        Assert.Empty(lstMessages)
        Return slLog
    End Function

    Private Function Entry(ByVal slLog As ValtaVio.modSyncLog.SyncLog, ByVal strOperation As String) As ValtaVio.modSyncLog.SyncLogOperation
        Dim sloOperation = slLog.Entries.Single(Function(sloEntry) sloEntry.Operation = strOperation)
        Assert.Empty(sloOperation.Errors)
        Return sloOperation
    End Function

    Private Function Counts(ByVal sloOperation As ValtaVio.modSyncLog.SyncLogOperation) As String
        Return sloOperation.RecordsInserted & "/" & sloOperation.RecordsUpdated & "/" & sloOperation.RecordsSkipped
    End Function

    Private Function CustomerRow(ByVal strWhere As String) As DataRow
        Return clsStandIns.RmsTable("SELECT * FROM [Customer] WHERE " & strWhere).Rows.Cast(Of DataRow).Single
    End Function

    <Fact>
    Public Sub SyncCopiesCustomersAndSuppliersThenSkipsThem()
        Dim stSettings = m_siStandIns.NewSettings()
        stSettings.SyncCustomers = ValtaVio.clsSettings.SyncType.ToRMS
        stSettings.SyncSuppliers = ValtaVio.clsSettings.SyncType.ToRMS
        clsStandIns.CompanyExecute("INSERT INTO Suppliers (CardIdentification, Name, LastName) VALUES ('S0002', 'Hill Paper', 'Hill')")

        Dim slLog = RunSync()

        Assert.Equal("2/0/0", Counts(Entry(slLog, "CustomersToRms")))
        Assert.Equal("2/0/0", Counts(Entry(slLog, "SuppliersToRms")))
        Dim drCafe = CustomerRow("[Company] = 'Harbour Cafe'")
        Assert.Equal(CInt(clsStandIns.CompanyScalar("SELECT CardRecordID FROM Customers WHERE Name = 'Harbour Cafe'")), CInt(drCafe("ValneVikRecordID")))
        Assert.Equal("Anna|Berg|12 Quay Street|Sydney|NSW|2000|Australia|Ms|anna@harbourcafe.example|02 9000 0001|02 9000 0002",
                     String.Join("|", {"FirstName", "LastName", "Address", "City", "State", "Zip", "Country", "Title", "EmailAddress", "PhoneNumber", "FaxNumber"}.Select(Function(strColumn) drCafe(strColumn))))
        Dim dtSupplier = clsStandIns.RmsTable("SELECT [SupplierName], [ContactName], [Code], [City] FROM [Supplier] ORDER BY [SupplierName]")
        Assert.Equal("Coastal Wholesale|Tom Reid|S0001|Newcastle;Hill Paper|Hill|S0002|",
                     String.Join(";", dtSupplier.Rows.Cast(Of DataRow).Select(Function(drRow) String.Join("|", drRow.ItemArray))))
        Assert.Equal(2, CInt(clsStandIns.RmsScalar("SELECT COUNT(*) FROM [MRS_Sync]")))

        slLog = RunSync()

        Assert.Equal("0/0/2", Counts(Entry(slLog, "CustomersToRms")))
        Assert.Equal("0/0/2", Counts(Entry(slLog, "SuppliersToRms")))
        Assert.Equal(2, CInt(clsStandIns.RmsScalar("SELECT COUNT(*) FROM [Customer]")))
    End Sub

    <Fact>
    Public Sub TheCustomerLookupFindsARowByADate()
        m_siStandIns.NewSettings()
        Dim dtVisit As New Date(2026, 3, 4, 10, 20, 30)
        clsStandIns.RmsScalar("INSERT INTO [Customer] ([Company], [AccountTypeID], [CreditLimit], [AccountOpened], [LastVisit]) VALUES ('Dated', 0, 0, @LastVisit, @LastVisit)",
                              New SqlClient.SqlParameter("@LastVisit", dtVisit))

        ' A date in a DataTable filter needs its # delimiters; without them the lookup threw.
        Dim drFound = ValtaVio.clsDbCustomer.LookupDataRowFromTable(ValtaVio.clsDbCustomer.GetDataTable(), New SqlClient.SqlParameter("@LastVisit", dtVisit))
        Assert.Equal("Dated", drFound("Company"))
    End Sub

    <Fact>
    Public Sub CustomersAreCutToTheirWidthsInsertedUpdatedAndSkipped()
        Dim stSettings = m_siStandIns.NewSettings()
        stSettings.SyncCustomers = ValtaVio.clsSettings.SyncType.ToRMS
        Dim strLong As String = New String("x"c, 300)
        clsStandIns.CompanyExecute(String.Format("INSERT INTO Customers (Name, FirstName, LastName, Salutation, Street, City, State, Postcode, Country, Phone, Fax, Email) VALUES ('Long {0}', '{0}', '{0}', '{0}', '{0}', '{0}', '{0}', '{0}', '{0}', '{0}', '{0}', '{0}')", strLong))

        Assert.Equal("3/0/0", Counts(Entry(RunSync(), "CustomersToRms")))

        Dim drLong = CustomerRow("[Company] LIKE 'Long%'")
        Assert.Equal("Company 50|Country 20|State 20|FirstName 30|LastName 50|Address 50|City 50|Zip 15|Title 20|EmailAddress 255|PhoneNumber 30|FaxNumber 30",
                     String.Join("|", {"Company", "Country", "State", "FirstName", "LastName", "Address", "City", "Zip", "Title", "EmailAddress", "PhoneNumber", "FaxNumber"}.Select(Function(strColumn) strColumn & " " & CStr(drLong(strColumn)).Length)))

        ' Unchanged cut values are skipped; a changed field updates the record.
        Assert.Equal("0/0/3", Counts(Entry(RunSync(), "CustomersToRms")))
        clsStandIns.CompanyExecute("UPDATE Customers SET City = 'Perth', Phone = '08 1' WHERE Name = 'Harbour Cafe'")

        Assert.Equal("0/1/2", Counts(Entry(RunSync(), "CustomersToRms")))
        Dim drCafe = CustomerRow("[Company] = 'Harbour Cafe'")
        Assert.Equal("Perth|08 1", drCafe("City") & "|" & drCafe("PhoneNumber"))
    End Sub

    <Fact>
    Public Sub TheAccountBalanceCountsOnlyWhenIncluded()
        Dim stSettings = m_siStandIns.NewSettings()
        stSettings.SyncCustomers = ValtaVio.clsSettings.SyncType.ToRMS
        stSettings.IncludeAccountBalance = True

        RunSync()
        Assert.Equal(150.5D, CDec(CustomerRow("[Company] = 'Harbour Cafe'")("AccountBalance")))
        clsStandIns.CompanyExecute("UPDATE Customers SET CurrentBalance = 75.25 WHERE Name = 'Harbour Cafe'")
        Assert.Equal("0/1/1", Counts(Entry(RunSync(), "CustomersToRms")))
        Assert.Equal(75.25D, CDec(CustomerRow("[Company] = 'Harbour Cafe'")("AccountBalance")))

        ' Without it a changed balance alone is skipped, and an update for another field keeps the
        ' balance RMS holds.
        stSettings.IncludeAccountBalance = False
        clsStandIns.CompanyExecute("UPDATE Customers SET CurrentBalance = 10 WHERE Name = 'Harbour Cafe'")
        Assert.Equal("0/0/2", Counts(Entry(RunSync(), "CustomersToRms")))
        clsStandIns.CompanyExecute("UPDATE Customers SET Fax = '1' WHERE Name = 'Harbour Cafe'")
        Assert.Equal("0/1/1", Counts(Entry(RunSync(), "CustomersToRms")))
        Assert.Equal(75.25D, CDec(CustomerRow("[Company] = 'Harbour Cafe'")("AccountBalance")))
    End Sub

    <Fact>
    Public Sub CustomersWithoutAccountTypeOrCreditLimitGetTheDefaults()
        Dim stSettings = m_siStandIns.NewSettings()
        stSettings.UseDefaultAccountType = True
        stSettings.AccountTypeID = 2
        stSettings.AccountCreditLimit = 500D
        clsStandIns.RmsScalar("INSERT INTO [Customer] ([Company], [AccountTypeID], [CreditLimit], [AccountOpened], [LastVisit]) VALUES ('None', 0, 0, GETDATE(), GETDATE())")
        clsStandIns.RmsScalar("INSERT INTO [Customer] ([Company], [AccountTypeID], [CreditLimit], [AccountOpened], [LastVisit]) VALUES ('Type', 7, 0, GETDATE(), GETDATE())")
        clsStandIns.RmsScalar("INSERT INTO [Customer] ([Company], [AccountTypeID], [CreditLimit], [AccountOpened], [LastVisit]) VALUES ('Limit', 0, 90, GETDATE(), GETDATE())")
        clsStandIns.RmsScalar("INSERT INTO [Customer] ([Company], [AccountTypeID], [CreditLimit], [AccountOpened], [LastVisit]) VALUES ('Both', 7, 90, GETDATE(), GETDATE())")

        Assert.Null(RunSync())

        Dim dtCustomer = clsStandIns.RmsTable("SELECT [Company], [AccountTypeID], [CreditLimit] FROM [Customer] ORDER BY [ID]")
        Assert.Equal("None 2 500;Type 7 500;Limit 2 90;Both 7 90",
                     String.Join(";", dtCustomer.Rows.Cast(Of DataRow).Select(Function(drRow) drRow(0) & " " & drRow(1) & " " & CDec(drRow(2)).ToString("0"))))
    End Sub

    <Fact>
    Public Sub SuppliersAreCutToTheirWidthsAndUpdated()
        Dim stSettings = m_siStandIns.NewSettings()
        stSettings.SyncSuppliers = ValtaVio.clsSettings.SyncType.ToRMS
        Dim strLong As String = New String("x"c, 300)
        clsStandIns.CompanyExecute(String.Format("INSERT INTO Suppliers (CardIdentification, Name, FirstName, LastName, Street, City, State, Postcode, Country, Phone, Fax, Email) VALUES ('{0}', 'Long {0}', '', '{0}', '{0}', '{0}', '{0}', '{0}', '{0}', '{0}', '{0}', '{0}')", strLong))

        Assert.Equal("2/0/0", Counts(Entry(RunSync(), "SuppliersToRms")))

        Dim drLong = clsStandIns.RmsTable("SELECT * FROM [Supplier] WHERE [SupplierName] LIKE 'Long%'").Rows(0)
        Assert.Equal("SupplierName 30|ContactName 30|Address1 30|City 30|State 20|Country 20|Code 17|EmailAddress 255|PhoneNumber 30|FaxNumber 30",
                     String.Join("|", {"SupplierName", "ContactName", "Address1", "City", "State", "Country", "Code", "EmailAddress", "PhoneNumber", "FaxNumber"}.Select(Function(strColumn) strColumn & " " & CStr(drLong(strColumn)).Length)))

        clsStandIns.CompanyExecute("UPDATE Suppliers SET FirstName = '', Email = 'new@coastal.example' WHERE Name = 'Coastal Wholesale'")
        Assert.Equal("0/1/1", Counts(Entry(RunSync(), "SuppliersToRms")))
        Dim drCoastal = clsStandIns.RmsTable("SELECT [ContactName], [EmailAddress] FROM [Supplier] WHERE [SupplierName] = 'Coastal Wholesale'").Rows(0)
        Assert.Equal("Reid|new@coastal.example", drCoastal(0) & "|" & drCoastal(1))
    End Sub

End Class
