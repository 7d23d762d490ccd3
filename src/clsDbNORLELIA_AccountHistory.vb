' Writes one row into the NORLELIA_AccountHistory table with a parameterized INSERT that names all
' 29 columns. The two Insert overloads build the same SQL and the same parameters. The first opens
' and closes its own connection from Settings.RmsConnectionString. The second runs on a connection
' the caller supplies and leaves it as it found it. In both, a nullable argument with no value, or
' a string argument that is Nothing, is sent as SQL NULL. Any failure except a thread abort is
' rethrown as an ApplicationException that keeps the original exception as its inner exception.
Imports System.Data.SqlClient
Imports ValtaVio.modDeclarations

Partial Friend NotInheritable Class clsDbNORLELIA_AccountHistory

    ''' <summary>
    ''' Attempts to insert a record on "NORLELIA_AccountHistory" with the given values.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Int32, _
        ByVal intCashierID As Nullable(Of Int32), _
        ByVal intCustomerID As Nullable(Of Int32), _
        ByVal intTransactionNumber As Nullable(Of Int32), _
        ByVal intTransactionType As Nullable(Of Int32), _
        ByVal dtTime As Nullable(Of DateTime), _
        ByVal strAccountNumber As String, _
        ByVal strExpiryDate As String, _
        ByVal decAmount As Nullable(Of Decimal), _
        ByVal decGratuity As Nullable(Of Decimal), _
        ByVal decCashBack As Nullable(Of Decimal), _
        ByVal strStreet As String, _
        ByVal strZip As String, _
        ByVal strResultCode As String, _
        ByVal strAVSResultCode As String, _
        ByVal strCVVResultCode As String, _
        ByVal strCustomText1 As String, _
        ByVal strCustomText2 As String, _
        ByVal strCustomText3 As String, _
        ByVal strCustomText4 As String, _
        ByVal strCustomText5 As String, _
        ByVal dblCustomNumber1 As Nullable(Of Double), _
        ByVal dblCustomNumber2 As Nullable(Of Double), _
        ByVal dblCustomNumber3 As Nullable(Of Double), _
        ByVal dblCustomNumber4 As Nullable(Of Double), _
        ByVal dblCustomNumber5 As Nullable(Of Double), _
        ByVal shtCustomStatus As Nullable(Of Int16), _
        ByVal strSignature As String, _
        ByVal dtLastUpdated As Nullable(Of DateTime))

        ' Everything, including building the SQL text and opening the connection, sits inside this
        ' Try. A failure at any step therefore reaches the same two Catch blocks below.
        Try
            ' The column list and the VALUES list pair up by position. Each @name must also match
            ' a parameter added below. Adding or removing a column means changing both lists and
            ' the matching parameter block, in the same order.
            Dim strSQLCmd As String = "INSERT INTO [NORLELIA_AccountHistory] (" & _
                "[ID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[TransactionNumber], " & _
                "[TransactionType], " & _
                "[Time], " & _
                "[AccountNumber], " & _
                "[ExpiryDate], " & _
                "[Amount], " & _
                "[Gratuity], " & _
                "[CashBack], " & _
                "[Street], " & _
                "[Zip], " & _
                "[ResultCode], " & _
                "[AVSResultCode], " & _
                "[CVVResultCode], " & _
                "[CustomText1], " & _
                "[CustomText2], " & _
                "[CustomText3], " & _
                "[CustomText4], " & _
                "[CustomText5], " & _
                "[CustomNumber1], " & _
                "[CustomNumber2], " & _
                "[CustomNumber3], " & _
                "[CustomNumber4], " & _
                "[CustomNumber5], " & _
                "[CustomStatus], " & _
                "[Signature], " & _
                "[LastUpdated]" & _
                ") VALUES (" & _
                "@ID, " & _
                "@CashierID, " & _
                "@CustomerID, " & _
                "@TransactionNumber, " & _
                "@TransactionType, " & _
                "@Time, " & _
                "@AccountNumber, " & _
                "@ExpiryDate, " & _
                "@Amount, " & _
                "@Gratuity, " & _
                "@CashBack, " & _
                "@Street, " & _
                "@Zip, " & _
                "@ResultCode, " & _
                "@AVSResultCode, " & _
                "@CVVResultCode, " & _
                "@CustomText1, " & _
                "@CustomText2, " & _
                "@CustomText3, " & _
                "@CustomText4, " & _
                "@CustomText5, " & _
                "@CustomNumber1, " & _
                "@CustomNumber2, " & _
                "@CustomNumber3, " & _
                "@CustomNumber4, " & _
                "@CustomNumber5, " & _
                "@CustomStatus, " & _
                "@Signature, " & _
                "@LastUpdated" & _
                ")"

            ' Each call gets its own connection from Settings.RmsConnectionString. No transaction
            ' is started, so the insert commits on its own when ExecuteNonQuery returns. The Using
            ' block disposes the connection even when an exception leaves early.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' The connection must be open before ExecuteNonQuery. A bad connection string or
                ' an unreachable server fails here and is wrapped by the general Catch.
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQLCmd, scConnection)
                    ' The statement may run for at most 15 seconds. A slower insert raises a
                    ' timeout SqlException, which is then wrapped like any other error.
                    scCommand.CommandTimeout = 15

                    ' ID is a plain Int32 and has no null branch, so a value is always sent. The
                    ' caller chooses the key; any rejection of it by the server surfaces as a
                    ' wrapped exception.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' Each nullable argument follows the same pattern: no value becomes
                    ' DBNull.Value, which SqlClient sends as SQL NULL. Zero and NULL therefore
                    ' stay distinct, so passing 0 stores 0 and not NULL.
                    If Not intCashierID.HasValue Then
                        scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        ' Assigning a Nullable that has a value to the Object-typed Value boxes
                        ' the underlying Int32, so the parameter receives an ordinary integer.
                        scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    End If
                    If Not intCustomerID.HasValue Then
                        scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    End If
                    If Not intTransactionNumber.HasValue Then
                        scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    End If
                    If Not intTransactionType.HasValue Then
                        scCommand.Parameters.Add("@TransactionType", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@TransactionType", SqlDbType.Int).Value = intTransactionType
                    End If
                    ' Time is typed SqlDbType.DateTime, so it follows the SQL datetime range and
                    ' precision. A value such as DateTime.MinValue lies outside that range and
                    ' makes the execute fail.
                    If Not dtTime.HasValue Then
                        scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    End If
                    ' For string arguments only Nothing becomes NULL. An empty string is stored as
                    ' an empty string. No size is given to NVarChar, so SqlClient sizes the
                    ' parameter from the value's length.
                    If strAccountNumber Is Nothing Then
                        scCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                    End If
                    ' ExpiryDate is passed as text exactly as given; no date parsing or format
                    ' check happens here.
                    If strExpiryDate Is Nothing Then
                        scCommand.Parameters.Add("@ExpiryDate", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ExpiryDate", SqlDbType.NVarChar).Value = strExpiryDate
                    End If
                    ' Amount, Gratuity and CashBack use SqlDbType.Money, which carries four
                    ' decimal places. A Decimal such as 12.34567 has more digits than the column
                    ' can hold.
                    If Not decAmount.HasValue Then
                        scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    End If
                    ' Gratuity follows the same rule as Amount: no value stores NULL and 0 stores
                    ' zero.
                    If Not decGratuity.HasValue Then
                        scCommand.Parameters.Add("@Gratuity", SqlDbType.Money).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Gratuity", SqlDbType.Money).Value = decGratuity
                    End If
                    ' CashBack is treated the same way as Amount and Gratuity.
                    If Not decCashBack.HasValue Then
                        scCommand.Parameters.Add("@CashBack", SqlDbType.Money).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CashBack", SqlDbType.Money).Value = decCashBack
                    End If
                    ' Street and Zip are stored as given, with no trimming or format checks.
                    If strStreet Is Nothing Then
                        scCommand.Parameters.Add("@Street", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Street", SqlDbType.NVarChar).Value = strStreet
                    End If
                    If strZip Is Nothing Then
                        scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    End If
                    ' The three result-code strings are stored verbatim, so their content and
                    ' meaning come entirely from the caller.
                    If strResultCode Is Nothing Then
                        scCommand.Parameters.Add("@ResultCode", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ResultCode", SqlDbType.NVarChar).Value = strResultCode
                    End If
                    If strAVSResultCode Is Nothing Then
                        scCommand.Parameters.Add("@AVSResultCode", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@AVSResultCode", SqlDbType.NVarChar).Value = strAVSResultCode
                    End If
                    If strCVVResultCode Is Nothing Then
                        scCommand.Parameters.Add("@CVVResultCode", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CVVResultCode", SqlDbType.NVarChar).Value = strCVVResultCode
                    End If
                    ' The five CustomText columns follow the same Nothing-to-NULL rule as every
                    ' other string.
                    If strCustomText1 Is Nothing Then
                        scCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                    End If
                    If strCustomText2 Is Nothing Then
                        scCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                    End If
                    If strCustomText3 Is Nothing Then
                        scCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                    End If
                    If strCustomText4 Is Nothing Then
                        scCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                    End If
                    If strCustomText5 Is Nothing Then
                        scCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                    End If
                    ' SqlDbType.Float is the 8-byte floating type, matching Double, so each
                    ' CustomNumber value is sent at full Double precision.
                    If Not dblCustomNumber1.HasValue Then
                        scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                    End If
                    If Not dblCustomNumber2.HasValue Then
                        scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                    End If
                    If Not dblCustomNumber3.HasValue Then
                        scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                    End If
                    If Not dblCustomNumber4.HasValue Then
                        scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                    End If
                    If Not dblCustomNumber5.HasValue Then
                        scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                    End If
                    ' SmallInt matches the Int16 argument type exactly, so any value in
                    ' -32768..32767 the caller can pass fits the parameter.
                    If Not shtCustomStatus.HasValue Then
                        scCommand.Parameters.Add("@CustomStatus", SqlDbType.SmallInt).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@CustomStatus", SqlDbType.SmallInt).Value = shtCustomStatus
                    End If
                    ' Signature is sent as NVarChar sized from the string. A long signature needs
                    ' a column wide enough to hold it.
                    If strSignature Is Nothing Then
                        scCommand.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature
                    End If
                    ' LastUpdated is not filled in automatically. The caller supplies it, and
                    ' passing no value stores NULL.
                    If Not dtLastUpdated.HasValue Then
                        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    End If

                    ' The affected-row count returned here is ignored. The method signals success
                    ' only by returning without an exception.
                    scCommand.ExecuteNonQuery()

                End Using

                ' Closing here hands the connection back before the Using block disposes it.
                ' Disposing alone would also close it.
                scConnection.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not turned into an
            ' ApplicationException. The runtime would re-raise it at the end of the Catch in any
            ' case.
            Throw

        Catch exError As Exception
            ' The new message starts with the method and table names for logging. The inner
            ' exception keeps the original error, for example a SqlException with its number, so
            ' callers can still inspect it.
            Throw New ApplicationException(String.Format("clsDbNORLELIA_AccountHistory.Insert: Error inserting record to table ""NORLELIA_AccountHistory"": {0}", exError.Message), exError)

        End Try

    End Sub

    ''' <summary>
    ''' Attempts to insert a record on "NORLELIA_AccountHistory" with the given values.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
        ByVal intID As Int32, _
        ByVal intCashierID As Nullable(Of Int32), _
        ByVal intCustomerID As Nullable(Of Int32), _
        ByVal intTransactionNumber As Nullable(Of Int32), _
        ByVal intTransactionType As Nullable(Of Int32), _
        ByVal dtTime As Nullable(Of DateTime), _
        ByVal strAccountNumber As String, _
        ByVal strExpiryDate As String, _
        ByVal decAmount As Nullable(Of Decimal), _
        ByVal decGratuity As Nullable(Of Decimal), _
        ByVal decCashBack As Nullable(Of Decimal), _
        ByVal strStreet As String, _
        ByVal strZip As String, _
        ByVal strResultCode As String, _
        ByVal strAVSResultCode As String, _
        ByVal strCVVResultCode As String, _
        ByVal strCustomText1 As String, _
        ByVal strCustomText2 As String, _
        ByVal strCustomText3 As String, _
        ByVal strCustomText4 As String, _
        ByVal strCustomText5 As String, _
        ByVal dblCustomNumber1 As Nullable(Of Double), _
        ByVal dblCustomNumber2 As Nullable(Of Double), _
        ByVal dblCustomNumber3 As Nullable(Of Double), _
        ByVal dblCustomNumber4 As Nullable(Of Double), _
        ByVal dblCustomNumber5 As Nullable(Of Double), _
        ByVal shtCustomStatus As Nullable(Of Int16), _
        ByVal strSignature As String, _
        ByVal dtLastUpdated As Nullable(Of DateTime))

        ' This overload differs only in using the caller's connection: it never opens, closes or
        ' disposes it. That connection must already be open, and it stays open afterwards, so
        ' several inserts can share it.
        Try
            ' This text must stay identical to the first overload's. Any column change has to be
            ' made in both places.
            Dim strSQLCmd As String = "INSERT INTO [NORLELIA_AccountHistory] (" & _
                "[ID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[TransactionNumber], " & _
                "[TransactionType], " & _
                "[Time], " & _
                "[AccountNumber], " & _
                "[ExpiryDate], " & _
                "[Amount], " & _
                "[Gratuity], " & _
                "[CashBack], " & _
                "[Street], " & _
                "[Zip], " & _
                "[ResultCode], " & _
                "[AVSResultCode], " & _
                "[CVVResultCode], " & _
                "[CustomText1], " & _
                "[CustomText2], " & _
                "[CustomText3], " & _
                "[CustomText4], " & _
                "[CustomText5], " & _
                "[CustomNumber1], " & _
                "[CustomNumber2], " & _
                "[CustomNumber3], " & _
                "[CustomNumber4], " & _
                "[CustomNumber5], " & _
                "[CustomStatus], " & _
                "[Signature], " & _
                "[LastUpdated]" & _
                ") VALUES (" & _
                "@ID, " & _
                "@CashierID, " & _
                "@CustomerID, " & _
                "@TransactionNumber, " & _
                "@TransactionType, " & _
                "@Time, " & _
                "@AccountNumber, " & _
                "@ExpiryDate, " & _
                "@Amount, " & _
                "@Gratuity, " & _
                "@CashBack, " & _
                "@Street, " & _
                "@Zip, " & _
                "@ResultCode, " & _
                "@AVSResultCode, " & _
                "@CVVResultCode, " & _
                "@CustomText1, " & _
                "@CustomText2, " & _
                "@CustomText3, " & _
                "@CustomText4, " & _
                "@CustomText5, " & _
                "@CustomNumber1, " & _
                "@CustomNumber2, " & _
                "@CustomNumber3, " & _
                "@CustomNumber4, " & _
                "@CustomNumber5, " & _
                "@CustomStatus, " & _
                "@Signature, " & _
                "@LastUpdated" & _
                ")"

            ' The command is not given a transaction. SqlClient refuses to run it on a connection
            ' that has a pending local transaction from BeginTransaction. Only the command is
            ' disposed here, never the caller's connection.
            Using scCommand As New SqlCommand(strSQLCmd, scConnection)
                ' This uses the same 15-second limit as the first overload, so both paths time out
                ' alike.
                scCommand.CommandTimeout = 15

                ' ID again has no null branch and is always sent as a value.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' From here on the parameter blocks repeat the first overload's null rules one for
                ' one. Missing values become DBNull.Value, and anything else is passed through
                ' unchanged.
                If Not intCashierID.HasValue Then
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                End If
                If Not intCustomerID.HasValue Then
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                End If
                If Not intTransactionNumber.HasValue Then
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                End If
                If Not intTransactionType.HasValue Then
                    scCommand.Parameters.Add("@TransactionType", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionType", SqlDbType.Int).Value = intTransactionType
                End If
                ' The SQL datetime range and precision apply here just as in the first overload.
                If Not dtTime.HasValue Then
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                End If
                If strAccountNumber Is Nothing Then
                    scCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
                End If
                If strExpiryDate Is Nothing Then
                    scCommand.Parameters.Add("@ExpiryDate", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ExpiryDate", SqlDbType.NVarChar).Value = strExpiryDate
                End If
                ' The Money typing and four-decimal storage match the first overload.
                If Not decAmount.HasValue Then
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                End If
                If Not decGratuity.HasValue Then
                    scCommand.Parameters.Add("@Gratuity", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Gratuity", SqlDbType.Money).Value = decGratuity
                End If
                If Not decCashBack.HasValue Then
                    scCommand.Parameters.Add("@CashBack", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CashBack", SqlDbType.Money).Value = decCashBack
                End If
                If strStreet Is Nothing Then
                    scCommand.Parameters.Add("@Street", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Street", SqlDbType.NVarChar).Value = strStreet
                End If
                If strZip Is Nothing Then
                    scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                End If
                If strResultCode Is Nothing Then
                    scCommand.Parameters.Add("@ResultCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResultCode", SqlDbType.NVarChar).Value = strResultCode
                End If
                If strAVSResultCode Is Nothing Then
                    scCommand.Parameters.Add("@AVSResultCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@AVSResultCode", SqlDbType.NVarChar).Value = strAVSResultCode
                End If
                If strCVVResultCode Is Nothing Then
                    scCommand.Parameters.Add("@CVVResultCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CVVResultCode", SqlDbType.NVarChar).Value = strCVVResultCode
                End If
                If strCustomText1 Is Nothing Then
                    scCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
                End If
                If strCustomText2 Is Nothing Then
                    scCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
                End If
                If strCustomText3 Is Nothing Then
                    scCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
                End If
                If strCustomText4 Is Nothing Then
                    scCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
                End If
                If strCustomText5 Is Nothing Then
                    scCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
                End If
                ' The Float typing matches Double precision, as in the first overload.
                If Not dblCustomNumber1.HasValue Then
                    scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                End If
                If Not dblCustomNumber2.HasValue Then
                    scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                End If
                If Not dblCustomNumber3.HasValue Then
                    scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                End If
                If Not dblCustomNumber4.HasValue Then
                    scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                End If
                If Not dblCustomNumber5.HasValue Then
                    scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                End If
                If Not shtCustomStatus.HasValue Then
                    scCommand.Parameters.Add("@CustomStatus", SqlDbType.SmallInt).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomStatus", SqlDbType.SmallInt).Value = shtCustomStatus
                End If
                If strSignature Is Nothing Then
                    scCommand.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature
                End If
                ' The caller must supply LastUpdated here as well; no value stores NULL.
                If Not dtLastUpdated.HasValue Then
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                End If

                ' The insert runs on the caller's connection. With no transaction set on the
                ' command, it commits on its own, and the connection stays open for the caller's
                ' next use.
                scCommand.ExecuteNonQuery()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' A thread abort passes through unwrapped, as in the first overload.
            Throw

        Catch exError As Exception
            ' Failures are wrapped with the same message text as the first overload, so callers
            ' cannot tell from the message which overload failed.
            Throw New ApplicationException(String.Format("clsDbNORLELIA_AccountHistory.Insert: Error inserting record to table ""NORLELIA_AccountHistory"": {0}", exError.Message), exError)

        End Try

    End Sub

End Class
