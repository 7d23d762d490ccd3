' Stand-in for the RMS SQL Server database server: a small TDS server (the protocol of Microsoft
' SQL Server) that serves each SQLite file of a data folder as one database, with one SQL login.
' The tool reaches it only through its RMS connection string, e.g.
'   Data Source=127.0.0.1,14330;Initial Catalog=RMS;User ID=sa;Password=secret
'
' Build: dotnet build stubs/rms-sql/RmsSql.vbproj (gives bin/Debug/net48/RmsSql.exe, with
' Mono.Data.Sqlite.dll and rms-schema.sql beside it). Run with mono; libsqlite3 must be installed.
' Command line:
'   mono RmsSql.exe --port 14330 --data DIR --user sa --password PW
'       Serves DIR/NAME.db as database NAME on 127.0.0.1:14330 until killed. Without
'       Initial Catalog a login gets "master", which lists the databases
'       (SELECT name FROM master..sysdatabases) and holds nothing else.
'   mono RmsSql.exe --create FILE.db [--schema rms-schema.sql]
'       Makes a new database file from the RMS schema (default: rms-schema.sql next to RmsSql.exe)
'       and exits. The tool's own tables and columns are not in it: its database upgrade adds them.
' Exit code 0 on success, 1 on a bad command line or a failed --create, 2 when the port is taken.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Command line and listener of the RMS SQL Server stand-in.
''' </summary>
Module modMain

    Function Main(ByVal astrArgs As String()) As Integer
        Dim dicArgs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For intIndex As Integer = 0 To astrArgs.Length - 1
            If astrArgs(intIndex).StartsWith("--") AndAlso intIndex + 1 < astrArgs.Length Then
                dicArgs(astrArgs(intIndex).Substring(2)) = astrArgs(intIndex + 1)
                intIndex += 1
            Else
                Return Usage("unexpected argument: " & astrArgs(intIndex))
            End If
        Next

        If dicArgs.ContainsKey("create") Then
            Dim strSchema As String = If(dicArgs.ContainsKey("schema"), dicArgs("schema"), _
                Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "rms-schema.sql"))
            Try
                clsSqlRunner.CreateDatabase(dicArgs("create"), strSchema)
                Console.WriteLine("RmsSql: created " & dicArgs("create") & " from " & strSchema)
                Return 0
            Catch ex As Exception
                Console.Error.WriteLine("RmsSql: --create failed: " & ex.Message)
                Return 1
            End Try
        End If

        Dim intPort As Integer
        If Not dicArgs.ContainsKey("port") OrElse Not Integer.TryParse(dicArgs("port"), intPort) Then Return Usage("--port is required")
        If Not dicArgs.ContainsKey("data") Then Return Usage("--data is required")
        If Not dicArgs.ContainsKey("user") OrElse Not dicArgs.ContainsKey("password") Then Return Usage("--user and --password are required")
        Dim strDataDir As String = Path.GetFullPath(dicArgs("data"))
        Dim strUser As String = dicArgs("user")
        Dim strPassword As String = dicArgs("password")

        Dim tcpListener As New TcpListener(IPAddress.Loopback, intPort)
        Try
            tcpListener.Start()
        Catch ex As SocketException
            Console.Error.WriteLine("RmsSql: cannot listen on 127.0.0.1:" & intPort.ToString() & ": " & ex.Message)
            Return 2
        End Try
        Console.WriteLine("RmsSql: listening on 127.0.0.1:" & intPort.ToString() & ", databases in " & strDataDir)
        Do
            Dim tcpClient As TcpClient = tcpListener.AcceptTcpClient()
            tcpClient.NoDelay = True
            Dim tdsSession As New clsTdsSession(tcpClient, strDataDir, strUser, strPassword)
            Dim thrSession As New Thread(AddressOf tdsSession.Run)
            thrSession.IsBackground = True
            thrSession.Start()
        Loop
    End Function

    Private Function Usage(ByVal strProblem As String) As Integer
        Console.Error.WriteLine("RmsSql: " & strProblem)
        Console.Error.WriteLine("usage: mono RmsSql.exe --port PORT --data DIR --user USER --password PASSWORD")
        Console.Error.WriteLine("       mono RmsSql.exe --create FILE.db [--schema rms-schema.sql]")
        Return 1
    End Function

End Module
