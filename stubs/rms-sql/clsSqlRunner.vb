' Stand-in for the RMS SQL Server database server: the SQL side. One clsSqlRunner per client
' connection holds one SQLite connection to the database file the login named, rewrites the few
' T-SQL constructs the tool sends into SQLite, runs every statement for real and hands back each
' statement's rows (typed the way SQL Server would type them on the wire) or affected-row count.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

''' <summary>The wire type of one result column.</summary>
Friend Enum enuWireType
    IntN
    BitN
    MoneyN
    DecimalN
    FltN
    DateTimeN
    NVarChar
    VarBinary
End Enum

''' <summary>One result column: name, wire type and, for numbers, its size.</summary>
Friend Class clsColumn
    Public strName As String
    Public enuType As enuWireType
    Public intSize As Integer
    Public intScale As Integer
    Public blnRowVersion As Boolean
End Class

''' <summary>What one statement produced: a result set, an affected-row count, or an error.</summary>
Friend Class clsStatementResult
    Public lstColumns As List(Of clsColumn)
    Public lstRows As New List(Of Object())
    Public intAffected As Integer = -1
    Public intCurCmd As Integer
    Public strError As String
    Public intErrorNumber As Integer
End Class

''' <summary>
''' Runs the SQL of one client connection on a SQLite database file.
''' </summary>
Friend Class clsSqlRunner
    Implements IDisposable

    Friend Const constDateFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
    Private Const constNow As String = "(strftime('%Y-%m-%d %H:%M:%f','now','localtime'))"

    Private m_cnDb As SqliteConnection
    Private m_strDataDir As String
    Private m_blnInTransaction As Boolean

    ''' <summary>The database name as the client gave it (or "master").</summary>
    Public ReadOnly Property DatabaseName As String

    ''' <summary>Opens the database file, or an empty in-memory database for master.</summary>
    Public Sub New(ByVal strDataDir As String, ByVal strDatabase As String)
        m_strDataDir = strDataDir
        If strDatabase = "" OrElse String.Equals(strDatabase, "master", StringComparison.OrdinalIgnoreCase) Then
            DatabaseName = "master"
            m_cnDb = OpenDb(":memory:")
        Else
            Dim strFile As String = FindDatabaseFile(strDataDir, strDatabase)
            If strFile Is Nothing Then Throw New ApplicationException("Cannot open database """ & strDatabase & """ requested by the login. The login failed.")
            DatabaseName = Path.GetFileNameWithoutExtension(strFile)
            m_cnDb = OpenDb(strFile)
        End If
    End Sub

    ''' <summary>The database files of the data folder: every *.db file.</summary>
    Friend Shared Function ListDatabaseFiles(ByVal strDataDir As String) As String()
        If Not Directory.Exists(strDataDir) Then Return New String() {}
        Return Directory.GetFiles(strDataDir, "*.db").OrderBy(Function(s) s, StringComparer.OrdinalIgnoreCase).ToArray()
    End Function

    Private Shared Function FindDatabaseFile(ByVal strDataDir As String, ByVal strDatabase As String) As String
        For Each strFile As String In ListDatabaseFiles(strDataDir)
            If String.Equals(Path.GetFileNameWithoutExtension(strFile), strDatabase, StringComparison.OrdinalIgnoreCase) Then Return strFile
        Next
        Return Nothing
    End Function

    Friend Shared Function OpenDb(ByVal strFile As String) As SqliteConnection
        Dim cnDb As New SqliteConnection("Data Source=" & strFile & ";Version=3;Default Timeout=30")
        cnDb.Open()
        Using cmd As SqliteCommand = cnDb.CreateCommand()
            cmd.CommandText = "PRAGMA busy_timeout=30000"
            cmd.ExecuteNonQuery()
        End Using
        Return cnDb
    End Function

    ''' <summary>
    ''' Makes a new database file from a T-SQL schema file (run through the same rewriting as the
    ''' statements clients send).
    ''' </summary>
    Friend Shared Sub CreateDatabase(ByVal strFile As String, ByVal strSchemaFile As String)
        If File.Exists(strFile) Then Throw New ApplicationException("Database file already exists: " & strFile)
        Dim strDir As String = Path.GetDirectoryName(Path.GetFullPath(strFile))
        If Not Directory.Exists(strDir) Then Directory.CreateDirectory(strDir)
        Using cnDb As SqliteConnection = OpenDb(strFile)
            Using cmd As SqliteCommand = cnDb.CreateCommand()
                cmd.CommandText = "PRAGMA journal_mode=WAL"
                cmd.ExecuteNonQuery()
            End Using
            Using runDb As New clsSqlRunner(cnDb)
                For Each resStatement As clsStatementResult In runDb.Execute(File.ReadAllText(strSchemaFile), New Dictionary(Of String, Object))
                    If resStatement.strError IsNot Nothing Then Throw New ApplicationException(resStatement.strError)
                Next
            End Using
        End Using
    End Sub

    Private Sub New(ByVal cnDb As SqliteConnection)
        m_cnDb = cnDb
        DatabaseName = ""
    End Sub

    ' ---------------------------------------------------------------- transactions

    Public Sub BeginTransaction()
        If Not m_blnInTransaction Then RunPlain("BEGIN IMMEDIATE")
        m_blnInTransaction = True
    End Sub

    Public Sub CommitTransaction()
        If m_blnInTransaction Then RunPlain("COMMIT")
        m_blnInTransaction = False
    End Sub

    Public Sub RollbackTransaction()
        If m_blnInTransaction Then
            Try
                RunPlain("ROLLBACK")
            Catch ex As SqliteException
                ' SQLite may already have rolled back after an error.
            End Try
        End If
        m_blnInTransaction = False
    End Sub

    Private Sub RunPlain(ByVal strSql As String)
        Using cmd As SqliteCommand = m_cnDb.CreateCommand()
            cmd.CommandText = strSql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' ---------------------------------------------------------------- execution

    ''' <summary>
    ''' Runs a batch statement by statement. Stops at the first error, which is the last item.
    ''' </summary>
    Public Function Execute(ByVal strBatch As String, ByVal dicParams As Dictionary(Of String, Object)) As List(Of clsStatementResult)
        Dim lstResults As New List(Of clsStatementResult)
        For Each strStatement As String In SplitStatements(strBatch)
            Dim resStatement As New clsStatementResult
            Try
                For Each strSql As String In Rewrite(strStatement)
                    resStatement = RunStatement(strSql, dicParams)
                Next
            Catch ex As Exception
                resStatement = New clsStatementResult
                resStatement.strError = CleanMessage(ex.Message)
                resStatement.intErrorNumber = ErrorNumber(resStatement.strError)
                lstResults.Add(resStatement)
                Exit For
            End Try
            lstResults.Add(resStatement)
        Next
        Return lstResults
    End Function

    ''' <summary>SQLite's message, worded as SQL Server words the common ones.</summary>
    Private Shared Function CleanMessage(ByVal strMessage As String) As String
        Dim strClean As String = strMessage.Replace("SQLite error", "").Trim(ControlChars.Cr, ControlChars.Lf, " "c)
        If strClean = "" Then strClean = strMessage
        strClean = strClean.Replace(vbCrLf, " ").Replace(vbLf, " ")
        strClean = Regex.Replace(strClean, "^no such table: (?:\w+\.)?(.+)$", "Invalid object name '$1'.")
        strClean = Regex.Replace(strClean, "^no such column: (?:\w+\.)?(.+)$", "Invalid column name '$1'.")
        Return strClean
    End Function

    Private Shared Function ErrorNumber(ByVal strMessage As String) As Integer
        If strMessage.StartsWith("Invalid object name") Then Return 208
        If strMessage.StartsWith("Invalid column name") Then Return 207
        If strMessage.Contains("syntax error") Then Return 102
        If strMessage.Contains("UNIQUE constraint") Then Return 2627
        If strMessage.Contains("NOT NULL constraint") Then Return 515
        Return 50000
    End Function

    Private Function RunStatement(ByVal strSql As String, ByVal dicParams As Dictionary(Of String, Object)) As clsStatementResult
        Dim resStatement As New clsStatementResult
        Dim strVerb As String = FirstWord(strSql)
        If strVerb = "" Then Return resStatement
        If Regex.IsMatch(strSql, "\b__sysdatabases\b") Then FillDatabaseList()
        If strVerb = "BEGIN" Then m_blnInTransaction = True
        If strVerb = "COMMIT" OrElse strVerb = "ROLLBACK" OrElse strVerb = "END" Then m_blnInTransaction = False
        Using cmd As SqliteCommand = m_cnDb.CreateCommand()
            cmd.CommandText = strSql
            For Each strName As String In Regex.Matches(strSql, "@\w+").Cast(Of Match)().Select(Function(m) m.Value).Distinct(StringComparer.OrdinalIgnoreCase)
                Dim objValue As Object = Nothing
                If dicParams.TryGetValue(strName, objValue) Then cmd.Parameters.Add(New SqliteParameter(strName, ToSqliteValue(objValue)))
            Next
            Using rdr As SqliteDataReader = cmd.ExecuteReader()
                If rdr.FieldCount > 0 Then
                    resStatement.intCurCmd = &HC1
                    ReadResultSet(rdr, resStatement)
                Else
                    rdr.Close()
                    Select Case strVerb
                        Case "INSERT" : resStatement.intCurCmd = &HC3
                        Case "UPDATE" : resStatement.intCurCmd = &HC5
                        Case "DELETE" : resStatement.intCurCmd = &HC4
                    End Select
                    If resStatement.intCurCmd <> 0 Then resStatement.intAffected = Math.Max(rdr.RecordsAffected, 0)
                End If
            End Using
        End Using
        Return resStatement
    End Function

    Private Shared Function FirstWord(ByVal strSql As String) As String
        Dim m As Match = Regex.Match(strSql, "^\s*(\w+)")
        Return If(m.Success, m.Groups(1).Value.ToUpperInvariant(), "")
    End Function

    ''' <summary>Parameter values as SQLite stores them: dates as ISO text, decimals as doubles, bits as 0/1.</summary>
    Private Shared Function ToSqliteValue(ByVal objValue As Object) As Object
        If objValue Is Nothing OrElse TypeOf objValue Is DBNull Then Return DBNull.Value
        If TypeOf objValue Is DateTime Then Return CDate(objValue).ToString(constDateFormat, CultureInfo.InvariantCulture)
        If TypeOf objValue Is Decimal Then Return CDbl(objValue)
        If TypeOf objValue Is Boolean Then Return If(CBool(objValue), 1L, 0L)
        If TypeOf objValue Is Guid Then Return objValue.ToString()
        Return objValue
    End Function

    Private Sub FillDatabaseList()
        RunPlain("CREATE TEMP TABLE IF NOT EXISTS __sysdatabases (name nvarchar(128), dbid int)")
        RunPlain("DELETE FROM temp.__sysdatabases")
        Dim lstNames As New List(Of String) From {"master"}
        lstNames.AddRange(ListDatabaseFiles(m_strDataDir).Select(Function(s) Path.GetFileNameWithoutExtension(s)))
        For intIndex As Integer = 0 To lstNames.Count - 1
            Using cmd As SqliteCommand = m_cnDb.CreateCommand()
                cmd.CommandText = "INSERT INTO temp.__sysdatabases (name, dbid) VALUES (@name, @dbid)"
                cmd.Parameters.Add(New SqliteParameter("@name", lstNames(intIndex)))
                cmd.Parameters.Add(New SqliteParameter("@dbid", intIndex + 1))
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ' ---------------------------------------------------------------- result typing

    ''' <summary>
    ''' Reads all rows. A column of a table keeps the type its table declares; an expression gets
    ''' the type of its values (whole numbers that fit go as int, like COUNT(*) does).
    ''' </summary>
    Private Sub ReadResultSet(ByVal rdr As SqliteDataReader, ByVal resStatement As clsStatementResult)
        Dim intCount As Integer = rdr.FieldCount
        Dim lstColumns As New List(Of clsColumn)
        Dim ablnDeclared(intCount - 1) As Boolean
        For intIndex As Integer = 0 To intCount - 1
            Dim colResult As New clsColumn With {.strName = rdr.GetName(intIndex)}
            Dim strDecl As String = ""
            Try
                strDecl = rdr.GetDataTypeName(intIndex)
            Catch ex As Exception
            End Try
            ablnDeclared(intIndex) = strDecl <> ""
            If ablnDeclared(intIndex) Then MapDeclaredType(strDecl, colResult)
            lstColumns.Add(colResult)
        Next
        Dim lstRaw As New List(Of Object())
        While rdr.Read()
            Dim aobjRow(intCount - 1) As Object
            For intIndex As Integer = 0 To intCount - 1
                Try
                    aobjRow(intIndex) = rdr.GetValue(intIndex)
                Catch ex As Exception
                    aobjRow(intIndex) = DBNull.Value
                End Try
            Next
            lstRaw.Add(aobjRow)
        End While
        For intIndex As Integer = 0 To intCount - 1
            If Not ablnDeclared(intIndex) Then InferType(lstRaw, intIndex, lstColumns(intIndex))
        Next
        For Each aobjRow As Object() In lstRaw
            For intIndex As Integer = 0 To intCount - 1
                aobjRow(intIndex) = ConvertValue(aobjRow(intIndex), lstColumns(intIndex))
            Next
            resStatement.lstRows.Add(aobjRow)
        Next
        resStatement.lstColumns = lstColumns
        resStatement.intAffected = lstRaw.Count
    End Sub

    Private Shared Sub MapDeclaredType(ByVal strDecl As String, ByVal colResult As clsColumn)
        Dim m As Match = Regex.Match(strDecl.ToLowerInvariant(), "^\s*([a-z_ ]*?)\s*(\(\s*(\d+)\s*(,\s*(\d+)\s*)?\))?\s*$")
        Dim strType As String = If(m.Success, m.Groups(1).Value, strDecl.ToLowerInvariant())
        Select Case strType
            Case "int", "integer", "mediumint" : colResult.enuType = enuWireType.IntN : colResult.intSize = 4
            Case "bigint" : colResult.enuType = enuWireType.IntN : colResult.intSize = 8
            Case "smallint" : colResult.enuType = enuWireType.IntN : colResult.intSize = 2
            Case "tinyint" : colResult.enuType = enuWireType.IntN : colResult.intSize = 1
            Case "bit", "boolean" : colResult.enuType = enuWireType.BitN : colResult.intSize = 1
            Case "money", "smallmoney", "currency" : colResult.enuType = enuWireType.MoneyN : colResult.intSize = 8
            Case "decimal", "numeric"
                colResult.enuType = enuWireType.DecimalN
                colResult.intSize = 38
                colResult.intScale = If(m.Success AndAlso m.Groups(5).Success, CInt(m.Groups(5).Value), If(m.Success AndAlso m.Groups(3).Success, 0, 4))
            Case "float", "double", "double precision" : colResult.enuType = enuWireType.FltN : colResult.intSize = 8
            Case "real" : colResult.enuType = enuWireType.FltN : colResult.intSize = 4
            Case "datetime", "smalldatetime", "date", "datetime2" : colResult.enuType = enuWireType.DateTimeN : colResult.intSize = 8
            Case "rowversion", "timestamp"
                colResult.enuType = enuWireType.VarBinary
                colResult.blnRowVersion = True
            Case "varbinary", "binary", "image", "blob" : colResult.enuType = enuWireType.VarBinary
            Case Else : colResult.enuType = enuWireType.NVarChar
        End Select
    End Sub

    Private Shared Sub InferType(ByVal lstRaw As List(Of Object()), ByVal intIndex As Integer, ByVal colResult As clsColumn)
        Dim blnInt As Boolean, blnBig As Boolean, blnReal As Boolean, blnText As Boolean, blnBlob As Boolean, blnDate As Boolean, blnDec As Boolean
        For Each aobjRow As Object() In lstRaw
            Dim objValue As Object = aobjRow(intIndex)
            If objValue Is Nothing OrElse TypeOf objValue Is DBNull Then Continue For
            Select Case True
                Case TypeOf objValue Is Long, TypeOf objValue Is Integer, TypeOf objValue Is Short, TypeOf objValue Is Byte, TypeOf objValue Is Boolean
                    blnInt = True
                    Dim lngValue As Long = Convert.ToInt64(objValue)
                    If lngValue > Integer.MaxValue OrElse lngValue < Integer.MinValue Then blnBig = True
                Case TypeOf objValue Is Double, TypeOf objValue Is Single : blnReal = True
                Case TypeOf objValue Is Decimal : blnDec = True
                Case TypeOf objValue Is Byte() : blnBlob = True
                Case TypeOf objValue Is DateTime : blnDate = True
                Case TypeOf objValue Is String AndAlso Regex.IsMatch(CStr(objValue), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d(\.\d+)?$") : blnDate = True
                Case Else : blnText = True
            End Select
        Next
        If blnText OrElse (blnBlob AndAlso (blnInt Or blnReal Or blnDate Or blnDec)) OrElse (blnDate AndAlso (blnInt Or blnReal Or blnDec)) Then
            colResult.enuType = enuWireType.NVarChar
        ElseIf blnBlob Then
            colResult.enuType = enuWireType.VarBinary
        ElseIf blnDate Then
            colResult.enuType = enuWireType.DateTimeN : colResult.intSize = 8
        ElseIf blnReal Then
            colResult.enuType = enuWireType.FltN : colResult.intSize = 8
        ElseIf blnDec Then
            colResult.enuType = enuWireType.MoneyN : colResult.intSize = 8
        ElseIf blnInt Then
            colResult.enuType = enuWireType.IntN : colResult.intSize = If(blnBig, 8, 4)
        Else
            colResult.enuType = enuWireType.NVarChar
        End If
    End Sub

    ''' <summary>Converts a stored value to the .NET type its wire type carries; DBNull when it cannot.</summary>
    Private Shared Function ConvertValue(ByVal objValue As Object, ByVal colResult As clsColumn) As Object
        If objValue Is Nothing OrElse TypeOf objValue Is DBNull Then Return DBNull.Value
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        Try
            Select Case colResult.enuType
                Case enuWireType.IntN
                    If TypeOf objValue Is String Then Return CLng(Double.Parse(CStr(objValue), inv))
                    Return Convert.ToInt64(objValue, inv)
                Case enuWireType.BitN
                    If TypeOf objValue Is String Then Return CStr(objValue) = "1" OrElse String.Equals(CStr(objValue), "true", StringComparison.OrdinalIgnoreCase)
                    Return Convert.ToDouble(objValue, inv) <> 0
                Case enuWireType.MoneyN, enuWireType.DecimalN
                    Return Convert.ToDecimal(objValue, inv)
                Case enuWireType.FltN
                    Return Convert.ToDouble(objValue, inv)
                Case enuWireType.DateTimeN
                    If TypeOf objValue Is DateTime Then Return objValue
                    Return DateTime.Parse(CStr(objValue), inv)
                Case enuWireType.VarBinary
                    If TypeOf objValue Is Byte() Then Return objValue
                    If TypeOf objValue Is Long OrElse TypeOf objValue Is Integer Then
                        Dim abytValue As Byte() = BitConverter.GetBytes(Convert.ToInt64(objValue))
                        Array.Reverse(abytValue)
                        Return abytValue
                    End If
                    Return Encoding.UTF8.GetBytes(CStr(objValue))
                Case Else
                    If TypeOf objValue Is DateTime Then Return CDate(objValue).ToString(constDateFormat, inv)
                    If TypeOf objValue Is Byte() Then Return BitConverter.ToString(CType(objValue, Byte())).Replace("-", "")
                    If TypeOf objValue Is Boolean Then Return If(CBool(objValue), "1", "0")
                    Return Convert.ToString(objValue, inv)
            End Select
        Catch ex As Exception
            Return DBNull.Value
        End Try
    End Function

    ' ---------------------------------------------------------------- statement text

    ''' <summary>Splits a batch at the semicolons that are outside quotes, brackets and comments.</summary>
    Friend Shared Function SplitStatements(ByVal strBatch As String) As List(Of String)
        Dim lstStatements As New List(Of String)
        Dim sbCurrent As New StringBuilder
        Dim intPos As Integer = 0
        Dim intDepth As Integer = 0
        While intPos < strBatch.Length
            Dim chrCurrent As Char = strBatch(intPos)
            If chrCurrent = "'"c OrElse chrCurrent = """"c OrElse chrCurrent = "["c Then
                Dim chrClose As Char = If(chrCurrent = "["c, "]"c, chrCurrent)
                Dim intEnd As Integer = intPos + 1
                Do While intEnd < strBatch.Length
                    If strBatch(intEnd) = chrClose Then
                        If intEnd + 1 < strBatch.Length AndAlso strBatch(intEnd + 1) = chrClose Then
                            intEnd += 2
                            Continue Do
                        End If
                        Exit Do
                    End If
                    intEnd += 1
                Loop
                intEnd = Math.Min(intEnd, strBatch.Length - 1)
                sbCurrent.Append(strBatch, intPos, intEnd - intPos + 1)
                intPos = intEnd + 1
            ElseIf chrCurrent = "-"c AndAlso intPos + 1 < strBatch.Length AndAlso strBatch(intPos + 1) = "-"c Then
                Dim intEnd As Integer = strBatch.IndexOf(ControlChars.Lf, intPos)
                intPos = If(intEnd < 0, strBatch.Length, intEnd)
            ElseIf chrCurrent = "/"c AndAlso intPos + 1 < strBatch.Length AndAlso strBatch(intPos + 1) = "*"c Then
                Dim intEnd As Integer = strBatch.IndexOf("*/", intPos + 2, StringComparison.Ordinal)
                intPos = If(intEnd < 0, strBatch.Length, intEnd + 2)
                sbCurrent.Append(" "c)
            ElseIf chrCurrent = ";"c AndAlso intDepth = 0 Then
                If sbCurrent.ToString().Trim() <> "" Then lstStatements.Add(sbCurrent.ToString().Trim())
                sbCurrent.Clear()
                intPos += 1
            ElseIf Char.IsLetter(chrCurrent) AndAlso (intPos = 0 OrElse Not (Char.IsLetterOrDigit(strBatch(intPos - 1)) OrElse strBatch(intPos - 1) = "_"c OrElse strBatch(intPos - 1) = "@"c)) Then
                ' BEGIN ... END blocks (not BEGIN TRAN) and CASE ... END keep their semicolons.
                Dim m As Match = Regex.Match(strBatch.Substring(intPos), "^(\w+)(\s+TRAN)?", RegexOptions.IgnoreCase)
                Select Case m.Groups(1).Value.ToUpperInvariant()
                    Case "BEGIN" : If Not m.Groups(2).Success Then intDepth += 1
                    Case "CASE" : intDepth += 1
                    Case "END" : intDepth = Math.Max(intDepth - 1, 0)
                End Select
                sbCurrent.Append(m.Groups(1).Value)
                intPos += m.Groups(1).Length
            Else
                sbCurrent.Append(chrCurrent)
                intPos += 1
            End If
        End While
        If sbCurrent.ToString().Trim() <> "" Then lstStatements.Add(sbCurrent.ToString().Trim())
        Return lstStatements
    End Function

    ''' <summary>
    ''' Applies a rewrite to the parts of a statement outside string literals, and drops the N of
    ''' N'..' literals.
    ''' </summary>
    Private Shared Function RewriteOutsideStrings(ByVal strSql As String, ByVal fncRewrite As Func(Of String, String)) As String
        Dim sbResult As New StringBuilder
        Dim sbCode As New StringBuilder
        Dim intPos As Integer = 0
        While intPos < strSql.Length
            If strSql(intPos) = "'"c Then
                Dim strCode As String = fncRewrite(sbCode.ToString())
                If Regex.IsMatch(strCode, "(^|[^\w@#$])[Nn]$") Then strCode = strCode.Substring(0, strCode.Length - 1)
                sbResult.Append(strCode)
                sbCode.Clear()
                Dim intEnd As Integer = intPos + 1
                Do While intEnd < strSql.Length
                    If strSql(intEnd) = "'"c Then
                        If intEnd + 1 < strSql.Length AndAlso strSql(intEnd + 1) = "'"c Then
                            intEnd += 2
                            Continue Do
                        End If
                        Exit Do
                    End If
                    intEnd += 1
                Loop
                intEnd = Math.Min(intEnd, strSql.Length - 1)
                sbResult.Append(strSql, intPos, intEnd - intPos + 1)
                intPos = intEnd + 1
            Else
                sbCode.Append(strSql(intPos))
                intPos += 1
            End If
        End While
        sbResult.Append(fncRewrite(sbCode.ToString()))
        Return sbResult.ToString()
    End Function

    Private Const constTablesView As String = "(SELECT 'RMS' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite!_%' ESCAPE '!' AND name NOT LIKE '!_!_%' ESCAPE '!')"
    Private Const constColumnsView As String = "(SELECT 'RMS' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, p.dflt_value AS COLUMN_DEFAULT, CASE WHEN p.""notnull"" THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, p.type AS DATA_TYPE FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table')"

    Private Const constSysTables As String = "(SELECT name COLLATE NOCASE AS name, rowid AS object_id, 'U' AS type FROM sqlite_master WHERE type = 'table')"
    Private Const constSysColumns As String = "(SELECT p.name COLLATE NOCASE AS name, m.rowid AS object_id, p.cid + 1 AS column_id FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table')"
    Private Const constSysObjects As String = "(SELECT name COLLATE NOCASE AS name, rowid AS id, rowid AS object_id, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'X' END AS xtype, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'X' END AS type FROM sqlite_master)"

    ''' <summary>
    ''' OBJECT_ID('name') and COL_LENGTH('table', 'column'): NULL when the object or column is
    ''' missing. These take string literals, so they are rewritten before the literals are split off.
    ''' </summary>
    Private Shared Function RewriteCatalogFunctions(ByVal strSql As String) As String
        Dim opt As RegexOptions = RegexOptions.IgnoreCase
        strSql = Regex.Replace(strSql, "\bOBJECT_ID\s*\(\s*N?'(?:\[?dbo\]?\.)?\[?([^'\]]+)\]?'\s*(?:,\s*N?'[^']*'\s*)?\)", _
            "(SELECT MIN(rowid) FROM sqlite_master WHERE name = '$1' COLLATE NOCASE)", opt)
        strSql = Regex.Replace(strSql, "\bCOL_LENGTH\s*\(\s*N?'(?:\[?dbo\]?\.)?\[?([^'\]]+)\]?'\s*,\s*N?'\[?([^'\]]+)\]?'\s*\)", _
            "(SELECT MIN(1) FROM pragma_table_info('$1') WHERE name = '$2' COLLATE NOCASE)", opt)
        Return strSql
    End Function

    ''' <summary>
    ''' IF [NOT] EXISTS (...) / IF OBJECT_ID(...) IS NULL and the like, followed by one statement
    ''' or a BEGIN ... END block: the condition is evaluated here, the body rewritten when it holds.
    ''' </summary>
    Private Function RewriteIf(ByVal strStatement As String) As List(Of String)
        Dim lstSql As New List(Of String)
        Dim strText As String = Regex.Replace(strStatement, "^\s*IF\s*", "", RegexOptions.IgnoreCase)
        Dim intDepth As Integer = 0
        Dim blnQuote As Boolean = False
        Dim intBody As Integer = -1
        For intPos As Integer = 0 To strText.Length - 1
            Dim chrCurrent As Char = strText(intPos)
            If chrCurrent = "'"c Then blnQuote = Not blnQuote
            If blnQuote Then Continue For
            If chrCurrent = "("c Then intDepth += 1
            If chrCurrent = ")"c Then intDepth -= 1
            If intDepth = 0 AndAlso intPos > 0 AndAlso Not Char.IsLetterOrDigit(strText(intPos - 1)) AndAlso strText(intPos - 1) <> "_"c AndAlso _
                Regex.IsMatch(strText.Substring(intPos), "^(BEGIN|CREATE|ALTER|INSERT|UPDATE|DELETE|DROP|SELECT|PRINT)\b", RegexOptions.IgnoreCase) Then
                intBody = intPos
                Exit For
            End If
        Next
        If intBody < 0 Then Throw New ApplicationException("Incorrect syntax near 'IF'.")
        Dim strCondition As String = RewriteOutsideStrings(RewriteCatalogFunctions(strText.Substring(0, intBody)), AddressOf RewriteCode)
        Dim blnHolds As Boolean
        Using cmd As SqliteCommand = m_cnDb.CreateCommand()
            cmd.CommandText = "SELECT CASE WHEN " & strCondition & " THEN 1 ELSE 0 END"
            blnHolds = Convert.ToInt64(cmd.ExecuteScalar()) = 1
        End Using
        If Not blnHolds Then Return lstSql
        Dim strBody As String = strText.Substring(intBody).Trim()
        Dim m As Match = Regex.Match(strBody, "^BEGIN\b(.*)\bEND$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If m.Success Then strBody = m.Groups(1).Value
        For Each strInner As String In SplitStatements(strBody)
            lstSql.AddRange(Rewrite(strInner))
        Next
        Return lstSql
    End Function

    ''' <summary>The expression-level rewrites, applied to code outside string literals.</summary>
    Private Shared Function RewriteCode(ByVal strCode As String) As String
        Dim opt As RegexOptions = RegexOptions.IgnoreCase
        strCode = Regex.Replace(strCode, "\[?\bmaster\]?\s*\.\s*(\[?dbo\]?)?\s*\.\s*\[?sysdatabases\]?|\bsys\s*\.\s*databases\b", "__sysdatabases", opt)
        strCode = Regex.Replace(strCode, "\bINFORMATION_SCHEMA\s*\.\s*\[?TABLES\]?", constTablesView, opt)
        strCode = Regex.Replace(strCode, "\bINFORMATION_SCHEMA\s*\.\s*\[?COLUMNS\]?", constColumnsView, opt)
        strCode = Regex.Replace(strCode, "\bsys\s*\.\s*tables\b", constSysTables, opt)
        strCode = Regex.Replace(strCode, "\bsys\s*\.\s*columns\b", constSysColumns, opt)
        strCode = Regex.Replace(strCode, "\bsys\s*\.\s*objects\b|\bsysobjects\b", constSysObjects, opt)
        strCode = Regex.Replace(strCode, "\[dbo\]\s*\.|\bdbo\s*\.", "", opt)
        strCode = Regex.Replace(strCode, "@@IDENTITY\b|\bSCOPE_IDENTITY\s*\(\s*\)", "NULLIF(last_insert_rowid(), 0)", opt)
        strCode = Regex.Replace(strCode, "\bGETDATE\s*\(\s*\)|\bCURRENT_TIMESTAMP\b", constNow, opt)
        strCode = Regex.Replace(strCode, "\bISNULL\s*\(", "IFNULL(", opt)
        strCode = Regex.Replace(strCode, "\bLEN\s*\(", "LENGTH(", opt)
        Return strCode
    End Function

    ''' <summary>
    ''' Turns one T-SQL statement into the SQLite statements that do the same.
    ''' </summary>
    Private Function Rewrite(ByVal strStatement As String) As List(Of String)
        Dim opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        If Regex.IsMatch(strStatement, "^\s*IF\b", opt) Then Return RewriteIf(strStatement)
        Dim strSql As String = RewriteOutsideStrings(RewriteCatalogFunctions(strStatement), AddressOf RewriteCode).Trim()
        Dim lstSql As New List(Of String)
        Dim m As Match

        ' SET options (NOCOUNT, DATEFORMAT, ...) and USE have nothing to do here.
        If Regex.IsMatch(strSql, "^(SET\s+(?!.*=)|USE\s)", opt) OrElse strSql = "" Then Return lstSql

        ' Transactions written as statements.
        If Regex.IsMatch(strSql, "^BEGIN\s+TRAN(SACTION)?\b", opt) Then
            lstSql.Add("BEGIN IMMEDIATE")
            Return lstSql
        End If
        m = Regex.Match(strSql, "^(COMMIT|ROLLBACK)(\s+(TRAN|TRANSACTION|WORK)\b.*)?$", opt)
        If m.Success Then
            lstSql.Add(m.Groups(1).Value.ToUpperInvariant())
            Return lstSql
        End If

        ' SELECT [DISTINCT] TOP n ... -> ... LIMIT n
        m = Regex.Match(strSql, "^SELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+)\s*\)?\s+", opt)
        If m.Success Then
            strSql = "SELECT " & m.Groups(1).Value & strSql.Substring(m.Length) & " LIMIT " & m.Groups(2).Value
        End If

        If Regex.IsMatch(strSql, "^CREATE\s+TABLE\b", opt) Then
            lstSql.AddRange(RewriteCreateTable(strSql))
            Return lstSql
        End If
        m = Regex.Match(strSql, "^ALTER\s+TABLE\s+((\[[^\]]+\]|[\w.]+))\s+ADD\s+(?!CONSTRAINT\b)(COLUMN\s+)?(.*)$", opt)
        If m.Success Then
            Dim strTable As String = m.Groups(1).Value
            For Each strColumn As String In SplitTopLevel(m.Groups(4).Value)
                Dim strDef As String = RewriteColumnDef(strColumn, Nothing)
                lstSql.Add("ALTER TABLE " & strTable & " ADD COLUMN " & strDef)
                AddRowVersionTriggers(strTable, New List(Of String) From {strDef}, lstSql)
            Next
            Return lstSql
        End If
        If Regex.IsMatch(strSql, "^ALTER\s+TABLE\s+\S+\s+ADD\s+CONSTRAINT\b", opt) Then Return lstSql
        If Regex.IsMatch(strSql, "^CREATE\s+(UNIQUE\s+)?((NON)?CLUSTERED\s+)?INDEX\b", opt) Then
            strSql = Regex.Replace(strSql, "\b(NON)?CLUSTERED\b|\bWITH\s*\([^)]*\)|\bON\s+\[?PRIMARY\]?\s*$", "", opt)
        End If

        lstSql.Add(strSql)
        Return lstSql
    End Function

    ''' <summary>Splits at the commas outside parentheses.</summary>
    Private Shared Function SplitTopLevel(ByVal strList As String) As List(Of String)
        Dim lstParts As New List(Of String)
        Dim intDepth As Integer = 0
        Dim intStart As Integer = 0
        Dim blnQuote As Boolean = False
        For intPos As Integer = 0 To strList.Length - 1
            Select Case strList(intPos)
                Case "'"c : blnQuote = Not blnQuote
                Case "("c : If Not blnQuote Then intDepth += 1
                Case ")"c : If Not blnQuote Then intDepth -= 1
                Case ","c
                    If Not blnQuote AndAlso intDepth = 0 Then
                        lstParts.Add(strList.Substring(intStart, intPos - intStart).Trim())
                        intStart = intPos + 1
                    End If
            End Select
        Next
        If strList.Substring(intStart).Trim() <> "" Then lstParts.Add(strList.Substring(intStart).Trim())
        Return lstParts
    End Function

    ''' <summary>
    ''' CREATE TABLE: an IDENTITY column becomes INTEGER PRIMARY KEY AUTOINCREMENT, (max) lengths,
    ''' CLUSTERED and ON [PRIMARY] go, text columns compare without case as SQL Server does, and a
    ''' timestamp column gets the triggers that give it a new value on every insert and update.
    ''' </summary>
    Private Function RewriteCreateTable(ByVal strSql As String) As List(Of String)
        Dim opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        Dim m As Match = Regex.Match(strSql, "^CREATE\s+TABLE\s+((\[[^\]]+\]|[\w.]+))\s*\((.*)\)[^)]*$", opt)
        If Not m.Success Then Return New List(Of String) From {strSql}
        Dim strTable As String = m.Groups(1).Value
        Dim lstItems As New List(Of String)
        Dim strIdentity As String = Nothing
        For Each strItem As String In SplitTopLevel(m.Groups(3).Value)
            If Regex.IsMatch(strItem, "^(CONSTRAINT\s+\S+\s+)?(PRIMARY\s+KEY|UNIQUE|FOREIGN\s+KEY|CHECK|INDEX)\b", opt) Then
                lstItems.Add(Regex.Replace(strItem, "\b(NON)?CLUSTERED\b|\bWITH\s*\([^)]*\)|\bON\s+\[?PRIMARY\]?", "", opt))
            Else
                Dim strIdentityColumn As String = Nothing
                lstItems.Add(RewriteColumnDef(strItem, strIdentityColumn))
                If strIdentityColumn IsNot Nothing Then strIdentity = strIdentityColumn
            End If
        Next
        If strIdentity IsNot Nothing Then
            ' The identity column is the key already: drop a separate PRIMARY KEY constraint on it.
            lstItems.RemoveAll(Function(s) Regex.IsMatch(s, "^(CONSTRAINT\s+\S+\s+)?PRIMARY\s+KEY\b", opt))
        End If
        Dim lstSql As New List(Of String) From {"CREATE TABLE " & strTable & " (" & String.Join(", ", lstItems) & ")"}
        AddRowVersionTriggers(strTable, lstItems, lstSql)
        Return lstSql
    End Function

    ''' <summary>One column definition in SQLite terms. Returns the identity column's name through strIdentity.</summary>
    Private Shared Function RewriteColumnDef(ByVal strDef As String, ByRef strIdentity As String) As String
        Dim opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        Dim m As Match = Regex.Match(strDef, "^(\[[^\]]+\]|\w+)\s+(\[?\w+\]?)\s*(\([^)]*\))?(.*)$", opt)
        If Not m.Success Then Return strDef
        Dim strName As String = m.Groups(1).Value
        Dim strType As String = m.Groups(2).Value.Trim("["c, "]"c).ToLowerInvariant()
        Dim strSize As String = m.Groups(3).Value
        Dim strRest As String = m.Groups(4).Value
        If Regex.IsMatch(strRest, "\bIDENTITY\b", opt) Then
            strIdentity = strName
            Return strName & " INTEGER PRIMARY KEY AUTOINCREMENT"
        End If
        If strType = "timestamp" Then strType = "rowversion"
        If Regex.IsMatch(strSize, "max", opt) Then strSize = ""
        strRest = Regex.Replace(strRest, "\b(NON)?CLUSTERED\b|\bROWGUIDCOL\b", "", opt)
        If Regex.IsMatch(strType, "^n?(var)?char$|^n?text$|^sysname$") AndAlso Not Regex.IsMatch(strRest, "\bCOLLATE\b", opt) Then
            strRest = "COLLATE NOCASE " & strRest.Trim()
        Else
            strRest = Regex.Replace(strRest, "\bCOLLATE\s+\w+", "COLLATE NOCASE", opt)
        End If
        Return (strName & " " & strType & strSize & " " & strRest.Trim()).Trim()
    End Function

    Private Shared Sub AddRowVersionTriggers(ByVal strTable As String, ByVal lstColumnDefs As List(Of String), ByVal lstSql As List(Of String))
        For Each strDef As String In lstColumnDefs
            Dim m As Match = Regex.Match(strDef, "^(\[[^\]]+\]|\w+)\s+rowversion\b", RegexOptions.IgnoreCase)
            If Not m.Success Then Continue For
            Dim strBare As String = strTable.Trim("["c, "]"c)
            Dim strBody As String = " BEGIN UPDATE __rowversion SET v = v + 1; UPDATE " & strTable & " SET " & m.Groups(1).Value & " = (SELECT v FROM __rowversion) WHERE rowid = NEW.rowid; END"
            lstSql.Add("CREATE TABLE IF NOT EXISTS __rowversion (v integer NOT NULL)")
            lstSql.Add("INSERT INTO __rowversion (v) SELECT 0 WHERE NOT EXISTS (SELECT 1 FROM __rowversion)")
            lstSql.Add("CREATE TRIGGER [__rv_ins_" & strBare & "] AFTER INSERT ON " & strTable & strBody)
            lstSql.Add("CREATE TRIGGER [__rv_upd_" & strBare & "] AFTER UPDATE ON " & strTable & strBody)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_cnDb IsNot Nothing Then
            RollbackTransaction()
            m_cnDb.Dispose()
            m_cnDb = Nothing
        End If
    End Sub

End Class
