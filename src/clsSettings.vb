Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The tool's settings, kept as one XML file in the user's application-data folder.
''' </summary>
Public Class clsSettings

    Public Enum SyncType
        None
        ToRMS
        ToVALNEVIK
        Both
    End Enum

    'General
    Public Property GstPercentage As Decimal = 10D
    Public Property ValnevikSaleProduct As String = ""
    Public Property ValnevikInvoiceNumberPrefix As String = ""
    Public Property ValnevikPurchaseNumberPrefix As String = ""
    Public Property ValnevikCashSaleCustomer As String = ""
    Public Property UseDefaultCustomer As Boolean = False
    Public Property RmsAccountPaymentTypes As New List(Of String)

    'Synchronization
    Public Property SyncCustomers As SyncType = SyncType.None
    Public Property SyncSuppliers As SyncType = SyncType.None
    Public Property SyncPurchases As SyncType = SyncType.None
    Public Property SyncSales As SyncType = SyncType.None
    Public Property SyncItems As SyncType = SyncType.None

    'Items
    Public Property ValnevikItemIncomeAccount As String = ""

    'RMS database
    Public Property RmsConnectionString As String = ""

    'VALNEVIK connection
    Public Property ValnevikConnectionMethod As String = "VALNEVIK"
    Public Property ValnevikDsnName As String = ""
    Public Property ValnevikDatabase As String = ""
    Public Property ValnevikUserID As String = ""
    Public Property ValnevikPassword As String = ""
    Public Property ValnevikExecutable As String = ""

    'Customers
    Public Property IncludeAccountBalance As Boolean = False
    Public Property UseDefaultAccountType As Boolean = False
    Public Property AccountTypeID As Integer = 0
    Public Property AccountCreditLimit As Decimal = 0D

    'Sales
    Public Property UseDefaultSaleProduct As Boolean = False
    Public Property UseBinLocationAsJobNumber As Boolean = False
    Public Property UseSalesRepAsSalesperson As Boolean = False
    Public Property IncludePayments As Boolean = False
    Public Property DefaultDepositAccountNo As String = ""
    Public Property RmsTenderTypes As New List(Of String)

    ''' <summary>
    ''' Days a saved sync run is kept.
    ''' </summary>
    Public Property DeleteOlderThan As Integer = 90

    ''' <summary>
    ''' The settings file: ValtaVio\Settings.xml in the user's application-data folder.
    ''' </summary>
    Public Shared ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ValtaVio", "Settings.xml")
        End Get
    End Property

    ''' <summary>
    ''' Reads the settings file. A missing or unreadable file throws.
    ''' </summary>
    Public Shared Function LoadSettings() As clsSettings
        Try
            Using fsFile As New FileStream(SettingsFile, FileMode.Open, FileAccess.Read)
                Return CType(New XmlSerializer(GetType(clsSettings)).Deserialize(fsFile), clsSettings)
            End Using
        Catch ex As Exception
            Throw New ApplicationException("Failed to load settings from " & SettingsFile & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Writes these settings to the settings file.
    ''' </summary>
    Public Sub SaveSettings()
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
            Using fsFile As New FileStream(SettingsFile, FileMode.Create, FileAccess.Write)
                Call New XmlSerializer(GetType(clsSettings)).Serialize(fsFile, Me)
            End Using
        Catch ex As Exception
            Throw New ApplicationException("Failed to save settings to " & SettingsFile & ": " & ex.Message, ex)
        End Try
    End Sub

End Class
