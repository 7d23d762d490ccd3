' Stand-in for the RMS SQL Server database server: the TDS side. One clsTdsSession per client
' connection speaks TDS 7.4 the way Mono's System.Data.SqlClient expects it (PRELOGIN without TLS,
' LOGIN7, SQL batches, sp_executesql RPCs, transaction manager requests, RESETCONNECTION) and
' hands the SQL to a clsSqlRunner.
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Serves one client connection until it closes.
''' </summary>
Friend Class clsTdsSession

    Private Const constPktBatch As Byte = &H1
    Private Const constPktRpc As Byte = &H3
    Private Const constPktReply As Byte = &H4
    Private Const constPktAttention As Byte = &H6
    Private Const constPktLogin7 As Byte = &H10
    Private Const constPktTransaction As Byte = &HE
    Private Const constPktPrelogin As Byte = &H12

    Private Const constDoneMore As Integer = &H1
    Private Const constDoneError As Integer = &H2
    Private Const constDoneCount As Integer = &H10
    Private Const constDoneAttention As Integer = &H20

    Private Shared ReadOnly m_abytCollation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private m_tcpClient As TcpClient
    Private m_stmNet As NetworkStream
    Private m_strDataDir As String
    Private m_strUser As String
    Private m_strPassword As String
    Private m_runDb As clsSqlRunner
    Private m_intPacketSize As Integer = 4096
    Private m_lngTransactionId As Long
    Private m_bytPacketStatus As Byte
    Private m_intSpid As Integer

    Private Shared m_intNextSpid As Integer = 51

    Public Sub New(ByVal tcpClient As TcpClient, ByVal strDataDir As String, ByVal strUser As String, ByVal strPassword As String)
        m_tcpClient = tcpClient
        m_stmNet = tcpClient.GetStream()
        m_strDataDir = strDataDir
        m_strUser = strUser
        m_strPassword = strPassword
        m_intSpid = Threading.Interlocked.Increment(m_intNextSpid)
    End Sub

    ''' <summary>The request loop of the connection.</summary>
    Public Sub Run()
        Try
            Do
                Dim bytType As Byte
                Dim abytMessage As Byte() = ReadMessage(bytType)
                If abytMessage Is Nothing Then Exit Do
                If (m_bytPacketStatus And &H18) <> 0 AndAlso m_runDb IsNot Nothing Then
                    ' RESETCONNECTION from the pool: a reused connection starts clean.
                    m_runDb.RollbackTransaction()
                    m_lngTransactionId = 0
                End If
                Select Case bytType
                    Case constPktPrelogin : SendPrelogin()
                    Case constPktLogin7
                        If Not DoLogin(abytMessage) Then Exit Do
                    Case constPktBatch
                        Dim intPos As Integer = SkipAllHeaders(abytMessage)
                        Dim strSql As String = Encoding.Unicode.GetString(abytMessage, intPos, abytMessage.Length - intPos)
                        RunSql(strSql, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), False)
                    Case constPktRpc : DoRpc(abytMessage)
                    Case constPktTransaction : DoTransaction(abytMessage)
                    Case constPktAttention
                        Dim msReply As New MemoryStream
                        WriteDone(msReply, &HFD, constDoneAttention, 0, 0)
                        Send(msReply)
                    Case Else
                        SendError(4002, "Unsupported TDS packet type " & bytType.ToString(), 16)
                End Select
            Loop
        Catch ex As IOException
            ' The client went away.
        Catch ex As Exception
            Console.Error.WriteLine("RmsSql: connection error: " & ex.ToString())
        Finally
            If m_runDb IsNot Nothing Then m_runDb.Dispose()
            m_tcpClient.Close()
        End Try
    End Sub

    ' ---------------------------------------------------------------- packets

    Private Function ReadExact(ByVal intCount As Integer) As Byte()
        Dim abytData(intCount - 1) As Byte
        Dim intRead As Integer = 0
        While intRead < intCount
            Dim intGot As Integer = m_stmNet.Read(abytData, intRead, intCount - intRead)
            If intGot <= 0 Then Return Nothing
            intRead += intGot
        End While
        Return abytData
    End Function

    ''' <summary>Reads one whole message (all its packets); Nothing when the client closed.</summary>
    Private Function ReadMessage(ByRef bytType As Byte) As Byte()
        Dim msMessage As New MemoryStream
        Dim blnFirst As Boolean = True
        Do
            Dim abytHeader As Byte() = ReadExact(8)
            If abytHeader Is Nothing Then Return Nothing
            If blnFirst Then
                bytType = abytHeader(0)
                m_bytPacketStatus = abytHeader(1)
                blnFirst = False
            End If
            Dim intLength As Integer = (CInt(abytHeader(2)) << 8) Or abytHeader(3)
            If intLength > 8 Then
                Dim abytBody As Byte() = ReadExact(intLength - 8)
                If abytBody Is Nothing Then Return Nothing
                msMessage.Write(abytBody, 0, abytBody.Length)
            End If
            If (abytHeader(1) And &H1) <> 0 Then Exit Do
        Loop
        Return msMessage.ToArray()
    End Function

    ''' <summary>Sends a reply message split into packets of the negotiated size.</summary>
    Private Sub Send(ByVal msReply As MemoryStream)
        Dim abytData As Byte() = msReply.ToArray()
        Dim intMax As Integer = m_intPacketSize - 8
        Dim intPos As Integer = 0
        Dim intPacketId As Integer = 1
        Do
            Dim intChunk As Integer = Math.Min(intMax, abytData.Length - intPos)
            Dim blnLast As Boolean = intPos + intChunk >= abytData.Length
            Dim abytPacket(intChunk + 7) As Byte
            abytPacket(0) = constPktReply
            abytPacket(1) = If(blnLast, CByte(1), CByte(0))
            abytPacket(2) = CByte((intChunk + 8) >> 8)
            abytPacket(3) = CByte((intChunk + 8) And &HFF)
            abytPacket(4) = CByte((m_intSpid >> 8) And &HFF)
            abytPacket(5) = CByte(m_intSpid And &HFF)
            abytPacket(6) = CByte(intPacketId And &HFF)
            Buffer.BlockCopy(abytData, intPos, abytPacket, 8, intChunk)
            m_stmNet.Write(abytPacket, 0, abytPacket.Length)
            intPos += intChunk
            intPacketId += 1
            If blnLast Then Exit Do
        Loop
        m_stmNet.Flush()
    End Sub

    ' ---------------------------------------------------------------- writers

    Private Shared Sub WriteUShort(ByVal ms As MemoryStream, ByVal intValue As Integer)
        ms.WriteByte(CByte(intValue And &HFF))
        ms.WriteByte(CByte((intValue >> 8) And &HFF))
    End Sub

    Private Shared Sub WriteInt(ByVal ms As MemoryStream, ByVal intValue As Integer)
        ms.Write(BitConverter.GetBytes(intValue), 0, 4)
    End Sub

    Private Shared Sub WriteLong(ByVal ms As MemoryStream, ByVal lngValue As Long)
        ms.Write(BitConverter.GetBytes(lngValue), 0, 8)
    End Sub

    Private Shared Sub WriteBVarChar(ByVal ms As MemoryStream, ByVal strValue As String)
        If strValue.Length > 255 Then strValue = strValue.Substring(0, 255)
        ms.WriteByte(CByte(strValue.Length))
        Dim abytText As Byte() = Encoding.Unicode.GetBytes(strValue)
        ms.Write(abytText, 0, abytText.Length)
    End Sub

    Private Shared Sub WriteUsVarChar(ByVal ms As MemoryStream, ByVal strValue As String)
        WriteUShort(ms, strValue.Length)
        Dim abytText As Byte() = Encoding.Unicode.GetBytes(strValue)
        ms.Write(abytText, 0, abytText.Length)
    End Sub

    ''' <summary>A token whose body is preceded by its 2-byte length.</summary>
    Private Shared Sub WriteLengthToken(ByVal ms As MemoryStream, ByVal bytToken As Byte, ByVal msBody As MemoryStream)
        ms.WriteByte(bytToken)
        WriteUShort(ms, CInt(msBody.Length))
        msBody.WriteTo(ms)
    End Sub

    Private Shared Sub WriteDone(ByVal ms As MemoryStream, ByVal bytToken As Byte, ByVal intStatus As Integer, ByVal intCurCmd As Integer, ByVal lngCount As Long)
        ms.WriteByte(bytToken)
        WriteUShort(ms, intStatus)
        WriteUShort(ms, intCurCmd)
        WriteLong(ms, lngCount)
    End Sub

    Private Shared Sub WriteError(ByVal ms As MemoryStream, ByVal intNumber As Integer, ByVal strMessage As String, ByVal intClass As Integer)
        Dim msBody As New MemoryStream
        WriteInt(msBody, intNumber)
        msBody.WriteByte(1)
        msBody.WriteByte(CByte(intClass))
        WriteUsVarChar(msBody, strMessage)
        WriteBVarChar(msBody, "RMSSQL")
        WriteBVarChar(msBody, "")
        WriteInt(msBody, 1)
        WriteLengthToken(ms, &HAA, msBody)
    End Sub

    Private Sub SendError(ByVal intNumber As Integer, ByVal strMessage As String, ByVal intClass As Integer)
        Dim msReply As New MemoryStream
        WriteError(msReply, intNumber, strMessage, intClass)
        WriteDone(msReply, &HFD, constDoneError, 0, 0)
        Send(msReply)
    End Sub

    Private Shared Sub WriteEnvChange(ByVal ms As MemoryStream, ByVal bytType As Byte, ByVal strNew As String, ByVal strOld As String)
        Dim msBody As New MemoryStream
        msBody.WriteByte(bytType)
        WriteBVarChar(msBody, strNew)
        WriteBVarChar(msBody, strOld)
        WriteLengthToken(ms, &HE3, msBody)
    End Sub

    Private Shared Sub WriteEnvChangeBytes(ByVal ms As MemoryStream, ByVal bytType As Byte, ByVal abytNew As Byte(), ByVal abytOld As Byte())
        Dim msBody As New MemoryStream
        msBody.WriteByte(bytType)
        msBody.WriteByte(CByte(abytNew.Length))
        msBody.Write(abytNew, 0, abytNew.Length)
        msBody.WriteByte(CByte(abytOld.Length))
        msBody.Write(abytOld, 0, abytOld.Length)
        WriteLengthToken(ms, &HE3, msBody)
    End Sub

    ' ---------------------------------------------------------------- login

    Private Sub SendPrelogin()
        ' VERSION (11.0), ENCRYPTION = 2 (not supported: no TLS), INSTOPT, THREADID, MARS off.
        Dim msReply As New MemoryStream
        Dim aintOptions As Integer()() = {New Integer() {0, 6}, New Integer() {1, 1}, New Integer() {2, 1}, New Integer() {3, 0}, New Integer() {4, 1}}
        Dim intOffset As Integer = aintOptions.Length * 5 + 1
        For Each aintOption As Integer() In aintOptions
            msReply.WriteByte(CByte(aintOption(0)))
            msReply.WriteByte(CByte(intOffset >> 8)) : msReply.WriteByte(CByte(intOffset And &HFF))
            msReply.WriteByte(0) : msReply.WriteByte(CByte(aintOption(1)))
            intOffset += aintOption(1)
        Next
        msReply.WriteByte(&HFF)
        msReply.Write(New Byte() {11, 0, 0, 0, 0, 0}, 0, 6)
        msReply.WriteByte(2)
        msReply.WriteByte(0)
        msReply.WriteByte(0)
        Send(msReply)
    End Sub

    Private Shared Function LoginString(ByVal abytLogin As Byte(), ByVal intField As Integer) As String
        Dim intOffset As Integer = BitConverter.ToUInt16(abytLogin, intField)
        Dim intLength As Integer = BitConverter.ToUInt16(abytLogin, intField + 2)
        If intLength = 0 OrElse intOffset + intLength * 2 > abytLogin.Length Then Return ""
        Return Encoding.Unicode.GetString(abytLogin, intOffset, intLength * 2)
    End Function

    ''' <summary>LOGIN7: checks user and password, opens the database, answers with LOGINACK.</summary>
    Private Function DoLogin(ByVal abytLogin As Byte()) As Boolean
        Dim intPacketSize As Integer = BitConverter.ToInt32(abytLogin, 8)
        Dim strUser As String = LoginString(abytLogin, 40)
        Dim intPwOffset As Integer = BitConverter.ToUInt16(abytLogin, 44)
        Dim intPwLength As Integer = BitConverter.ToUInt16(abytLogin, 46)
        Dim abytPassword(intPwLength * 2 - 1) As Byte
        For intIndex As Integer = 0 To intPwLength * 2 - 1
            Dim intByte As Integer = abytLogin(intPwOffset + intIndex) Xor &HA5
            abytPassword(intIndex) = CByte(((intByte << 4) And &HF0) Or (intByte >> 4))
        Next
        Dim strPassword As String = Encoding.Unicode.GetString(abytPassword)
        Dim strDatabase As String = LoginString(abytLogin, 68)

        If strUser = "" OrElse Not String.Equals(strUser, m_strUser, StringComparison.OrdinalIgnoreCase) OrElse strPassword <> m_strPassword Then
            SendError(18456, "Login failed for user '" & strUser & "'.", 14)
            Return False
        End If
        Try
            m_runDb = New clsSqlRunner(m_strDataDir, strDatabase)
        Catch ex As Exception
            SendError(4060, ex.Message, 11)
            Return False
        End Try

        Dim msReply As New MemoryStream
        WriteEnvChange(msReply, 1, m_runDb.DatabaseName, "master")
        WriteEnvChangeBytes(msReply, 7, m_abytCollation, New Byte() {})
        Dim msAck As New MemoryStream
        msAck.WriteByte(1)
        msAck.Write(New Byte() {&H74, 0, 0, &H4}, 0, 4)
        WriteBVarChar(msAck, "Microsoft SQL Server")
        msAck.Write(New Byte() {11, 0, 0, 0}, 0, 4)
        WriteLengthToken(msReply, &HAD, msAck)
        If intPacketSize >= 512 AndAlso intPacketSize <= 32767 Then
            WriteEnvChange(msReply, 4, intPacketSize.ToString(CultureInfo.InvariantCulture), m_intPacketSize.ToString(CultureInfo.InvariantCulture))
        End If
        WriteDone(msReply, &HFD, 0, 0, 0)
        Send(msReply)
        If intPacketSize >= 512 AndAlso intPacketSize <= 32767 Then m_intPacketSize = intPacketSize
        Console.WriteLine("RmsSql: login " & strUser & " to " & m_runDb.DatabaseName)
        Return True
    End Function

    ' ---------------------------------------------------------------- requests

    Private Shared Function SkipAllHeaders(ByVal abytMessage As Byte()) As Integer
        If abytMessage.Length < 4 Then Return 0
        Dim intTotal As Integer = BitConverter.ToInt32(abytMessage, 0)
        Return If(intTotal >= 4 AndAlso intTotal <= abytMessage.Length, intTotal, 0)
    End Function

    ''' <summary>TRANSACTION MANAGER request: begin (5), commit (7), rollback (8).</summary>
    Private Sub DoTransaction(ByVal abytMessage As Byte())
        Dim intPos As Integer = SkipAllHeaders(abytMessage)
        Dim intRequest As Integer = BitConverter.ToUInt16(abytMessage, intPos)
        Dim msReply As New MemoryStream
        Try
            Select Case intRequest
                Case 5
                    m_runDb.BeginTransaction()
                    m_lngTransactionId += 1
                    WriteEnvChangeBytes(msReply, 8, BitConverter.GetBytes(m_lngTransactionId), New Byte() {})
                Case 7
                    m_runDb.CommitTransaction()
                    WriteEnvChangeBytes(msReply, 9, New Byte() {}, BitConverter.GetBytes(m_lngTransactionId))
                Case 8
                    m_runDb.RollbackTransaction()
                    WriteEnvChangeBytes(msReply, 10, New Byte() {}, BitConverter.GetBytes(m_lngTransactionId))
                Case Else
                    ' Save points and the like: acknowledged, nothing to do.
            End Select
            WriteDone(msReply, &HFD, 0, 0, 0)
            Send(msReply)
        Catch ex As Exception
            SendError(50000, ex.Message, 16)
        End Try
    End Sub

    ''' <summary>RPC: sp_executesql (ProcID 10) with its statement, declarations and parameters.</summary>
    Private Sub DoRpc(ByVal abytMessage As Byte())
        Dim intPos As Integer = SkipAllHeaders(abytMessage)
        Dim dicParams As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim strSql As String = Nothing
        Try
            Dim intNameLength As Integer = BitConverter.ToUInt16(abytMessage, intPos)
            intPos += 2
            Dim strProc As String
            If intNameLength = &HFFFF Then
                strProc = If(BitConverter.ToUInt16(abytMessage, intPos) = 10, "sp_executesql", "proc " & BitConverter.ToUInt16(abytMessage, intPos).ToString())
                intPos += 2
            Else
                strProc = Encoding.Unicode.GetString(abytMessage, intPos, intNameLength * 2)
                intPos += intNameLength * 2
            End If
            intPos += 2 ' option flags
            Dim intIndex As Integer = 0
            While intPos < abytMessage.Length
                Dim intNameLen As Integer = abytMessage(intPos)
                Dim strName As String = Encoding.Unicode.GetString(abytMessage, intPos + 1, intNameLen * 2)
                intPos += 1 + intNameLen * 2 + 1 ' name, status flags
                Dim objValue As Object = ReadParamValue(abytMessage, intPos)
                If intIndex = 0 Then
                    strSql = If(TypeOf objValue Is String, CStr(objValue), "")
                ElseIf intIndex > 1 Then
                    If Not strName.StartsWith("@") Then strName = "@" & strName
                    dicParams(strName) = objValue
                End If
                intIndex += 1
            End While
            If Not String.Equals(strProc, "sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Throw New ApplicationException("Could not find stored procedure '" & strProc & "'.")
            End If
        Catch ex As Exception
            Dim msReply As New MemoryStream
            WriteError(msReply, 2812, ex.Message, 16)
            WriteDone(msReply, &HFE, constDoneError, 0, 0)
            Send(msReply)
            Return
        End Try
        RunSql(strSql, dicParams, True)
    End Sub

    ''' <summary>Reads TYPE_INFO and value of one RPC parameter.</summary>
    Private Shared Function ReadParamValue(ByVal abytMessage As Byte(), ByRef intPos As Integer) As Object
        Dim bytType As Byte = abytMessage(intPos)
        intPos += 1
        Select Case bytType
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN, BITN, FLTN, MONEYN, DATETIMN, GUID
                intPos += 1 ' max length
                Dim intLen As Integer = abytMessage(intPos)
                intPos += 1
                If intLen = 0 Then Return DBNull.Value
                Dim intAt As Integer = intPos
                intPos += intLen
                Select Case bytType
                    Case &H26
                        Select Case intLen
                            Case 1 : Return CInt(abytMessage(intAt))
                            Case 2 : Return CInt(BitConverter.ToInt16(abytMessage, intAt))
                            Case 4 : Return BitConverter.ToInt32(abytMessage, intAt)
                            Case Else : Return BitConverter.ToInt64(abytMessage, intAt)
                        End Select
                    Case &H68 : Return abytMessage(intAt) <> 0
                    Case &H6D : Return If(intLen = 4, CDbl(BitConverter.ToSingle(abytMessage, intAt)), BitConverter.ToDouble(abytMessage, intAt))
                    Case &H6E
                        If intLen = 4 Then Return CDec(BitConverter.ToInt32(abytMessage, intAt)) / 10000D
                        Dim lngMoney As Long = (CLng(BitConverter.ToInt32(abytMessage, intAt)) << 32) Or CLng(BitConverter.ToUInt32(abytMessage, intAt + 4))
                        Return CDec(lngMoney) / 10000D
                    Case &H6F
                        If intLen = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(abytMessage, intAt)).AddMinutes(BitConverter.ToUInt16(abytMessage, intAt + 2))
                        Dim dtValue As DateTime = New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(abytMessage, intAt))
                        Return dtValue.AddMilliseconds(Math.Round(BitConverter.ToUInt32(abytMessage, intAt + 4) * 10 / 3.0))
                    Case Else
                        Dim abytGuid(15) As Byte
                        Buffer.BlockCopy(abytMessage, intAt, abytGuid, 0, 16)
                        Return New Guid(abytGuid)
                End Select
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                Dim intScale As Integer = abytMessage(intPos + 2)
                intPos += 3
                Dim intLen As Integer = abytMessage(intPos)
                intPos += 1
                If intLen = 0 Then Return DBNull.Value
                Dim blnPositive As Boolean = abytMessage(intPos) = 1
                Dim aintParts(3) As Integer
                For intByte As Integer = 0 To intLen - 2
                    If intByte < 12 Then aintParts(intByte \ 4) = aintParts(intByte \ 4) Or (CInt(abytMessage(intPos + 1 + intByte)) << (8 * (intByte Mod 4)))
                Next
                intPos += intLen
                Return New Decimal(aintParts(0), aintParts(1), aintParts(2), Not blnPositive, CByte(intScale))
            Case &H28 ' DATEN
                Dim intLen As Integer = abytMessage(intPos)
                intPos += 1
                If intLen = 0 Then Return DBNull.Value
                Dim intDays As Integer = abytMessage(intPos) Or (CInt(abytMessage(intPos + 1)) << 8) Or (CInt(abytMessage(intPos + 2)) << 16)
                intPos += 3
                Return New DateTime(1, 1, 1).AddDays(intDays)
            Case &H2A ' DATETIME2N
                Dim intScale As Integer = abytMessage(intPos)
                intPos += 1
                Dim intLen As Integer = abytMessage(intPos)
                intPos += 1
                If intLen = 0 Then Return DBNull.Value
                Dim lngTime As Long = 0
                For intByte As Integer = 0 To intLen - 4
                    lngTime = lngTime Or (CLng(abytMessage(intPos + intByte)) << (8 * intByte))
                Next
                Dim intAt As Integer = intPos + intLen - 3
                Dim intDays As Integer = abytMessage(intAt) Or (CInt(abytMessage(intAt + 1)) << 8) Or (CInt(abytMessage(intAt + 2)) << 16)
                intPos += intLen
                Return New DateTime(1, 1, 1).AddDays(intDays).AddTicks(lngTime * CLng(Math.Pow(10, 7 - intScale)))
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD ' NVARCHAR, VARCHAR, NCHAR, CHAR, VARBINARY, BINARY
                Dim intMax As Integer = BitConverter.ToUInt16(abytMessage, intPos)
                intPos += 2
                If bytType <> &HA5 AndAlso bytType <> &HAD Then intPos += 5 ' collation
                Dim abytValue As Byte()
                If intMax = &HFFFF Then
                    abytValue = ReadPlp(abytMessage, intPos)
                Else
                    Dim intLen As Integer = BitConverter.ToUInt16(abytMessage, intPos)
                    intPos += 2
                    If intLen = &HFFFF Then
                        abytValue = Nothing
                    Else
                        abytValue = New Byte(intLen - 1) {}
                        Buffer.BlockCopy(abytMessage, intPos, abytValue, 0, intLen)
                        intPos += intLen
                    End If
                End If
                If abytValue Is Nothing Then Return DBNull.Value
                Select Case bytType
                    Case &HE7, &HEF : Return Encoding.Unicode.GetString(abytValue)
                    Case &HA7, &HAF : Return Encoding.Default.GetString(abytValue)
                    Case Else : Return abytValue
                End Select
            Case &H63, &H23, &H22 ' NTEXT, TEXT, IMAGE
                intPos += 4
                If bytType <> &H22 Then intPos += 5
                Dim intLen As Integer = BitConverter.ToInt32(abytMessage, intPos)
                intPos += 4
                If intLen < 0 Then Return DBNull.Value
                Dim abytValue(intLen - 1) As Byte
                Buffer.BlockCopy(abytMessage, intPos, abytValue, 0, intLen)
                intPos += intLen
                If bytType = &H63 Then Return Encoding.Unicode.GetString(abytValue)
                If bytType = &H23 Then Return Encoding.Default.GetString(abytValue)
                Return abytValue
            Case Else
                Throw New ApplicationException("Unsupported parameter type 0x" & bytType.ToString("X2"))
        End Select
    End Function

    Private Shared Function ReadPlp(ByVal abytMessage As Byte(), ByRef intPos As Integer) As Byte()
        Dim lngTotal As Long = BitConverter.ToInt64(abytMessage, intPos)
        intPos += 8
        If lngTotal = -1 Then Return Nothing
        Dim msValue As New MemoryStream
        Do
            Dim intChunk As Integer = BitConverter.ToInt32(abytMessage, intPos)
            intPos += 4
            If intChunk = 0 Then Exit Do
            msValue.Write(abytMessage, intPos, intChunk)
            intPos += intChunk
        Loop
        Return msValue.ToArray()
    End Function

    ' ---------------------------------------------------------------- results

    ''' <summary>Runs the SQL and sends every statement's result; an RPC ends with RETURNSTATUS and DONEPROC.</summary>
    Private Sub RunSql(ByVal strSql As String, ByVal dicParams As Dictionary(Of String, Object), ByVal blnRpc As Boolean)
        Dim lstResults As List(Of clsStatementResult) = m_runDb.Execute(strSql, dicParams)
        Dim msReply As New MemoryStream
        Dim bytDone As Byte = If(blnRpc, CByte(&HFF), CByte(&HFD))
        Dim blnError As Boolean = False
        For intIndex As Integer = 0 To lstResults.Count - 1
            Dim resStatement As clsStatementResult = lstResults(intIndex)
            Dim blnLast As Boolean = intIndex = lstResults.Count - 1 AndAlso Not blnRpc
            If resStatement.strError IsNot Nothing Then
                WriteError(msReply, resStatement.intErrorNumber, resStatement.strError, 16)
                blnError = True
                If Not blnRpc Then WriteDone(msReply, &HFD, constDoneError, 0, 0)
                Exit For
            End If
            If resStatement.lstColumns IsNot Nothing Then WriteResultSet(msReply, resStatement)
            Dim intStatus As Integer = If(blnLast, 0, constDoneMore) Or If(resStatement.intAffected >= 0, constDoneCount, 0)
            WriteDone(msReply, bytDone, intStatus, resStatement.intCurCmd, Math.Max(resStatement.intAffected, 0))
        Next
        If blnRpc Then
            msReply.WriteByte(&H79)
            WriteInt(msReply, If(blnError, -6, 0))
            WriteDone(msReply, &HFE, If(blnError, constDoneError, 0), 0, 0)
        ElseIf lstResults.Count = 0 Then
            WriteDone(msReply, &HFD, 0, 0, 0)
        End If
        Send(msReply)
    End Sub

    Private Shared Sub WriteResultSet(ByVal ms As MemoryStream, ByVal resStatement As clsStatementResult)
        ms.WriteByte(&H81)
        WriteUShort(ms, resStatement.lstColumns.Count)
        For Each colResult As clsColumn In resStatement.lstColumns
            WriteInt(ms, 0)        ' user type
            WriteUShort(ms, &H9)   ' nullable, updateable
            Select Case colResult.enuType
                Case enuWireType.IntN : ms.WriteByte(&H26) : ms.WriteByte(CByte(colResult.intSize))
                Case enuWireType.BitN : ms.WriteByte(&H68) : ms.WriteByte(1)
                Case enuWireType.MoneyN : ms.WriteByte(&H6E) : ms.WriteByte(8)
                Case enuWireType.DecimalN : ms.WriteByte(&H6A) : ms.WriteByte(17) : ms.WriteByte(38) : ms.WriteByte(CByte(colResult.intScale))
                Case enuWireType.FltN : ms.WriteByte(&H6D) : ms.WriteByte(CByte(colResult.intSize))
                Case enuWireType.DateTimeN : ms.WriteByte(&H6F) : ms.WriteByte(8)
                Case enuWireType.VarBinary : ms.WriteByte(&HA5) : WriteUShort(ms, 8000)
                Case Else
                    ms.WriteByte(&HE7) : WriteUShort(ms, 8000)
                    ms.Write(m_abytCollation, 0, 5)
            End Select
            WriteBVarChar(ms, colResult.strName)
        Next
        For Each aobjRow As Object() In resStatement.lstRows
            ms.WriteByte(&HD1)
            For intIndex As Integer = 0 To aobjRow.Length - 1
                WriteValue(ms, resStatement.lstColumns(intIndex), aobjRow(intIndex))
            Next
        Next
    End Sub

    Private Shared Sub WriteValue(ByVal ms As MemoryStream, ByVal colResult As clsColumn, ByVal objValue As Object)
        Dim blnNull As Boolean = objValue Is Nothing OrElse TypeOf objValue Is DBNull
        Select Case colResult.enuType
            Case enuWireType.NVarChar, enuWireType.VarBinary
                If blnNull Then
                    WriteUShort(ms, &HFFFF)
                    Return
                End If
                Dim abytValue As Byte()
                If colResult.enuType = enuWireType.NVarChar Then
                    Dim strValue As String = CStr(objValue)
                    If strValue.Length > 4000 Then strValue = strValue.Substring(0, 4000)
                    abytValue = Encoding.Unicode.GetBytes(strValue)
                Else
                    abytValue = CType(objValue, Byte())
                    If abytValue.Length > 8000 Then Array.Resize(abytValue, 8000)
                End If
                WriteUShort(ms, abytValue.Length)
                ms.Write(abytValue, 0, abytValue.Length)
                Return
        End Select
        If blnNull Then
            ms.WriteByte(0)
            Return
        End If
        Select Case colResult.enuType
            Case enuWireType.IntN
                Dim lngValue As Long = CLng(objValue)
                ms.WriteByte(CByte(colResult.intSize))
                Select Case colResult.intSize
                    Case 1 : ms.WriteByte(CByte(lngValue And &HFF))
                    Case 2 : ms.Write(BitConverter.GetBytes(CShort(Math.Max(Math.Min(lngValue, Short.MaxValue), Short.MinValue))), 0, 2)
                    Case 4 : ms.Write(BitConverter.GetBytes(CInt(Math.Max(Math.Min(lngValue, Integer.MaxValue), Integer.MinValue))), 0, 4)
                    Case Else : WriteLong(ms, lngValue)
                End Select
            Case enuWireType.BitN
                ms.WriteByte(1)
                ms.WriteByte(If(CBool(objValue), CByte(1), CByte(0)))
            Case enuWireType.MoneyN
                Dim lngMoney As Long = CLng(Decimal.Round(CDec(objValue) * 10000D))
                ms.WriteByte(8)
                WriteInt(ms, CInt(lngMoney >> 32))
                ms.Write(BitConverter.GetBytes(CUInt(lngMoney And &HFFFFFFFFL)), 0, 4)
            Case enuWireType.DecimalN
                Dim decValue As Decimal = Decimal.Round(CDec(objValue), colResult.intScale)
                Dim decScaled As Decimal = Decimal.Truncate(Math.Abs(decValue) * CDec(Math.Pow(10, colResult.intScale)))
                Dim aintBits As Integer() = Decimal.GetBits(decScaled)
                ms.WriteByte(17)
                ms.WriteByte(If(decValue < 0, CByte(0), CByte(1)))
                WriteInt(ms, aintBits(0)) : WriteInt(ms, aintBits(1)) : WriteInt(ms, aintBits(2)) : WriteInt(ms, 0)
            Case enuWireType.FltN
                ms.WriteByte(CByte(colResult.intSize))
                If colResult.intSize = 4 Then
                    ms.Write(BitConverter.GetBytes(CSng(objValue)), 0, 4)
                Else
                    ms.Write(BitConverter.GetBytes(CDbl(objValue)), 0, 8)
                End If
            Case enuWireType.DateTimeN
                Dim dtValue As DateTime = CDate(objValue)
                If dtValue < New DateTime(1753, 1, 1) Then dtValue = New DateTime(1753, 1, 1)
                Dim intDays As Integer = CInt((dtValue.Date - New DateTime(1900, 1, 1)).TotalDays)
                Dim lngTicks As Long = CLng(Math.Round(dtValue.TimeOfDay.TotalMilliseconds * 0.3))
                If lngTicks >= 25920000 Then
                    intDays += 1
                    lngTicks = 0
                End If
                ms.WriteByte(8)
                WriteInt(ms, intDays)
                ms.Write(BitConverter.GetBytes(CUInt(lngTicks)), 0, 4)
        End Select
    End Sub

End Class
