Imports System.Data.SqlClient

''' <summary>
''' Brings an RMS database up to what this tool needs: its own tables and its own columns in RMS
''' tables. The number of upgrades applied is kept in MRS_Config, so each one runs once.
''' </summary>
Module modUpgrade

    ''' <summary>
    ''' The MRS_Config property that holds how many of the upgrades have been applied.
    ''' </summary>
    Private Const m_constVersionProperty As String = "DatabaseVersion"

    ''' <summary>
    ''' This tool's database upgrades in order. Each upgrade is a list of statements run in one
    ''' transaction; its position in the list is the version it brings the database to.
    ''' </summary>
    Public ReadOnly g_udUpgrades As String()() = { _
        New String() { _
            "CREATE TABLE [MRS_Config] ([Property] nvarchar(50) NOT NULL PRIMARY KEY, [Value] nvarchar(255) NULL)", _
            "CREATE TABLE [MRS_Sync] ([SyncID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [MachineName] nvarchar(50) NULL, [Timestamp] datetime NOT NULL, [Operation] nvarchar(50) NULL)", _
            "CREATE TABLE [MRS_SyncItem] ([SyncItemID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [SyncID] int NOT NULL, [Action] nvarchar(50) NULL, [InvoiceNumber] nvarchar(50) NULL, [CompanyName] nvarchar(255) NULL, [PONumber] nvarchar(50) NULL, [Total] money NULL)", _
            "ALTER TABLE [Customer] ADD [ValneVikRecordID] int NULL", _
            "ALTER TABLE [Supplier] ADD [ValnevikRecordID] int NOT NULL DEFAULT 0", _
            "ALTER TABLE [Transaction] ADD [MRSUploaded] bit NOT NULL DEFAULT 0", _
            "ALTER TABLE [AccountReceivable] ADD [ValneVikInvoiceNumber] nvarchar(50) NULL", _
            "ALTER TABLE [AccountReceivableHistory] ADD [MRSUploaded] bit NOT NULL DEFAULT 0", _
            "ALTER TABLE [PurchaseOrderEntry] ADD [ValnevikQuantityReceived] float NOT NULL DEFAULT 0"}}

    ''' <summary>
    ''' Applies each upgrade that the database has not had yet. A database without MRS_Config has
    ''' had none. Any failure throws, and the failing upgrade is rolled back.
    ''' </summary>
    Public Sub DoUpgradeDatabase(ByVal strConnectionString As String, ByVal udUpgrades As String()())

        Dim intVersion As Integer = 0

        Try
            Using scConnection As New SqlConnection(strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @TableName", scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@TableName", "MRS_Config")
                    If CInt(scCommand.ExecuteScalar()) > 0 Then
                        Dim drVersion As clsDbMRS_Config.clsDrMRS_Config = clsDbMRS_Config.GetDataRow(scConnection, m_constVersionProperty)
                        If drVersion IsNot Nothing Then intVersion = CInt(drVersion.Value)
                    End If
                End Using

                For intIndex As Integer = intVersion To udUpgrades.Length - 1
                    Using stTransaction As SqlTransaction = scConnection.BeginTransaction()
                        For Each strStatement As String In udUpgrades(intIndex)
                            Using scCommand As New SqlCommand(strStatement, scConnection, stTransaction)
                                scCommand.CommandTimeout = 60
                                scCommand.ExecuteNonQuery()
                            End Using
                        Next

                        If intIndex = 0 Then
                            clsDbMRS_Config.Insert(scConnection, stTransaction, m_constVersionProperty, CStr(intIndex + 1))
                        Else
                            clsDbMRS_Config.Update(scConnection, stTransaction, m_constVersionProperty, CStr(intIndex + 1))
                        End If

                        stTransaction.Commit()
                    End Using
                Next
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("modUpgrade.DoUpgradeDatabase: Error upgrading the database from version " & intVersion & ": " & ex.Message, ex)
        End Try

    End Sub

End Module
