Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Sets the two stand-ins going for the tests: the RMS SQL Server stand-in (stubs/rms-sql) on a
''' free loopback port, and the VALNEVIK ODBC stand-in (stubs/valnevik), and points the program's
''' settings file at a folder of its own.
''' </summary>
Public Class clsStandIns
    Implements IDisposable

    Public Const constUser As String = "sa"
    Public Const constPassword As String = "Valtavio-Test1"

    Public ReadOnly Property RootDir As String
    Public ReadOnly Property WorkDir As String
    Public ReadOnly Property Port As Integer

    Private m_prcRms As Process
    Private m_intDatabaseCount As Integer = 0

    Public Sub New()
        RootDir = Path.GetFullPath(GetType(clsStandIns).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyMetadataAttribute), False).Cast(Of Reflection.AssemblyMetadataAttribute).First(Function(amaRoot) amaRoot.Key = "RootDir").Value)
        WorkDir = Path.Combine(Path.GetTempPath(), "valtavio-tests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(WorkDir, "rms"))

        ' The settings file and the ODBC configuration of this run, set before either is first read.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(WorkDir, "config"))
        Environment.SetEnvironmentVariable("ODBCSYSINI", Path.Combine(WorkDir, "odbc"))
        Environment.SetEnvironmentVariable("ODBCINI", Path.Combine(WorkDir, "odbc", "odbc.ini"))

        Dim tlFree As New TcpListener(IPAddress.Loopback, 0)
        tlFree.Start()
        Port = CType(tlFree.LocalEndpoint, IPEndPoint).Port
        tlFree.Stop()

        m_prcRms = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" --port {1} --data ""{2}"" --user {3} --password {4}", RmsExe, Port, Path.Combine(WorkDir, "rms"), constUser, constPassword)) With {.UseShellExecute = False})
        For intTry As Integer = 1 To 100
            Try
                Using tcClient As New TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Private ReadOnly Property RmsExe As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RmsSql.exe")
        End Get
    End Property

    ''' <summary>
    ''' Makes a new RMS database from the stand-in's schema and returns its connection string.
    ''' </summary>
    Public Function NewRmsDatabase() As String
        m_intDatabaseCount += 1
        Dim strName As String = "RMS" & m_intDatabaseCount
        Run("mono", String.Format("""{0}"" --create ""{1}"" --schema ""{2}""", RmsExe, Path.Combine(WorkDir, "rms", strName & ".db"), Path.Combine(RootDir, "stubs", "rms-sql", "rms-schema.sql")))
        Return ConnectionString(strName, constPassword)
    End Function

    Public Function ConnectionString(ByVal strDatabase As String, ByVal strPassword As String) As String
        Return String.Format("Data Source=127.0.0.1,{0};Initial Catalog={1};User ID={2};Password={3}", Port, strDatabase, constUser, strPassword)
    End Function

    ''' <summary>
    ''' Makes a new company file from the stand-in's schema and sample records; the DSN
    ''' ValnevikCompany then names it too.
    ''' </summary>
    Public Function NewCompanyFile() As String
        m_intDatabaseCount += 1
        Dim strFile As String = Path.Combine(WorkDir, "company" & m_intDatabaseCount & ".dat")
        Run("sh", String.Format("""{0}"" ""{1}"" ""{2}"" ""{3}""", Path.Combine(RootDir, "stubs", "valnevik", "setup.sh"), Path.Combine(WorkDir, "odbc"), strFile, Path.Combine(RootDir, "stubs", "valnevik", "company-sample.sql")))
        Return strFile
    End Function

    ''' <summary>
    ''' New settings that reach a new RMS database and a new company file, both upgraded or
    ''' filled as a first start would leave them.
    ''' </summary>
    Public Function NewSettings() As ValtaVio.clsSettings
        Dim stSettings As New ValtaVio.clsSettings
        stSettings.RmsConnectionString = NewRmsDatabase()
        stSettings.ValnevikConnectionMethod = "VALNEVIK"
        stSettings.ValnevikDatabase = NewCompanyFile()
        ValtaVio.modDeclarations.Settings = stSettings
        ValtaVio.modUpgrade.DoUpgradeDatabase(stSettings.RmsConnectionString, ValtaVio.modUpgrade.g_udUpgrades)
        Return stSettings
    End Function

    Public Shared Function RmsScalar(ByVal strSql As String, ByVal ParamArray aspParams() As SqlParameter) As Object
        Using scConnection As New SqlConnection(ValtaVio.modDeclarations.Settings.RmsConnectionString)
            scConnection.Open()
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Return scCommand.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Shared Function RmsTable(ByVal strSql As String) As DataTable
        Dim dtData As New DataTable
        Using sdaAdapter As New SqlDataAdapter(strSql, ValtaVio.modDeclarations.Settings.RmsConnectionString)
            sdaAdapter.Fill(dtData)
        End Using
        Return dtData
    End Function

    Public Shared Function CompanyScalar(ByVal strSql As String) As Object
        Using ocConnection As OdbcConnection = ValtaVio.clsValnevikInterface.GetOdbcConnection(True)
            ocConnection.Open()
            Using ocCommand As New OdbcCommand(strSql, ocConnection)
                Return ocCommand.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Shared Sub CompanyExecute(ByVal strSql As String)
        Using ocConnection As OdbcConnection = ValtaVio.clsValnevikInterface.GetOdbcConnection(True)
            ocConnection.Open()
            Using ocCommand As New OdbcCommand(strSql, ocConnection)
                ocCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Sub Run(ByVal strFile As String, ByVal strArguments As String)
        Using prcRun As Process = Process.Start(New ProcessStartInfo(strFile, strArguments) With {.UseShellExecute = False})
            prcRun.WaitForExit()
            If prcRun.ExitCode <> 0 Then Throw New ApplicationException(strFile & " " & strArguments & " exited with " & prcRun.ExitCode)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_prcRms.HasExited Then m_prcRms.Kill()
        m_prcRms.Dispose()
    End Sub

End Class

<CollectionDefinition("StandIns")>
Public Class clsStandInsCollection
    Implements ICollectionFixture(Of clsStandIns)
End Class
