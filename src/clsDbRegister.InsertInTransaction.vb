' Writes one row into the Register table through two shared Insert overloads. Both run on a
' connection and transaction that the caller supplies. Each overload builds a fixed parameterized
' INSERT, binds every argument by name with an explicit SqlDbType, and executes it with a 15
' second timeout. The Function lets the database produce the key and reads it back through a
' second command on the same connection and transaction. The Sub writes a key chosen by the
' caller. Commit or rollback is left to the caller, and any failure except a thread abort comes
' back as an ApplicationException that wraps the original.
Partial Friend NotInheritable Class clsDbRegister

#Region " Shared Methods "


    ''' <summary>
    ''' Inserts a Register row without naming the ID column, so the database supplies the key, and
    ''' returns that key as an Integer. The connection must already be open and stTransaction must
    ''' belong to it. The insert and the identity read are separate commands, so both have to run in
    ''' this order on the same session for the returned value to refer to this row. Adding a column
    ''' means editing the column list, the VALUES list and the Parameters.Add block together.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
                                  ByVal stTransaction As SqlClient.SqlTransaction, _
                                  ByVal strDescription As String, _
                                  ByVal blnPoleDisplayEnabled As Boolean, _
                                  ByVal intReceipt2ID As Integer, _
                                  ByVal blnScaleEnabled As Boolean, _
                                  ByVal dblScaleTimeout As Double, _
                                  ByVal blnScannerEnabled As Boolean, _
                                  ByVal intZZBatchNumber As Integer, _
                                  ByVal shtNumber As Int16, _
                                  ByVal intCurrentBatchNumber As Integer, _
                                  ByVal intReceipt1ID As Integer, _
                                  ByVal intPoleDisplayMessageID As Integer, _
                                  ByVal strPrinter1Name As String, _
                                  ByVal intPrinter1Options As Integer, _
                                  ByVal strPrinter2Name As String, _
                                  ByVal intPrinter2Options As Integer, _
                                  ByVal intChannelID As Integer, _
                                  ByVal blnNetDisplayEnabled As Boolean, _
                                  ByVal intDefaultPriceLevel As Integer, _
                                  ByVal strPoleDisplayName As String, _
                                  ByVal strScaleName As String, _
                                  ByVal strScannerName As String, _
                                  ByVal intPrinter1Type As Integer, _
                                  ByVal intPrinter2Type As Integer, _
                                  ByVal strCashDrawer1Name As String, _
                                  ByVal blnCashDrawer1Enabled As Boolean, _
                                  ByVal blnCashDrawer1WaitForClose As Boolean, _
                                  ByVal intCashDrawer1OpenTimeout As Integer, _
                                  ByVal strCashDrawer2Name As String, _
                                  ByVal blnCashDrawer2Enabled As Boolean, _
                                  ByVal blnCashDrawer2WaitForClose As Boolean, _
                                  ByVal intCashDrawer2OpenTimeout As Integer, _
                                  ByVal intStoreID As Integer, _
                                  ByVal strMICRName As String, _
                                  ByVal blnMICREnabled As Boolean, _
                                  ByVal dblMICRTimeout As Double, _
                                  ByVal strMSRName As String, _
                                  ByVal blnMSREnabled As Boolean, _
                                  ByVal strSignatureCaptureName As String, _
                                  ByVal blnSignatureCaptureEnabled As Boolean, _
                                  ByVal strSignatureCaptureFormName As String, _
                                  ByVal blnTouchScreenEnabled As Boolean, _
                                  ByVal intKeyboardID As Integer, _
                                  ByVal intDefaultServiceID As Integer, _
                                  ByVal blnPINPadEnabled As Boolean, _
                                  ByVal strPINPadName As String, _
                                  ByVal strPINPadSystem As String, _
                                  ByVal intTransactionHost As Integer, _
                                  ByVal blnRealTimeSigCap As Boolean, _
                                  ByVal intPrinter1GiftOptions As Integer, _
                                  ByVal intPrinter2GiftOptions As Integer, _
                                  ByVal intPOSTaskpad As Integer) As Integer

        ' One Try covers both commands so that either failure is rethrown with the table name. No
        ' rollback happens here, which leaves stTransaction open for the caller to roll back or
        ' commit.
        Try

            Dim strSQL As String

            ' The SQL text is constant and every value travels as a parameter. The 51 columns and
            ' the 51 @names must pair up position by position: the Nth column receives the Nth
            ' @name, whatever its spelling.
            strSQL = "INSERT INTO [Register] " & _
                     "([Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled]," & _
                       " [ZZBatchNumber], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name]," & _
                       " [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DefaultPriceLevel]," & _
                       " [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name]," & _
                       " [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout]," & _
                       " [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID]," & _
                       " [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled]," & _
                       " [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], " & _
                       "[PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad]) " & _
                     "VALUES " & _
                     "(@Description, @PoleDisplayEnabled, @Receipt2ID, @ScaleEnabled, @ScaleTimeout, @ScannerEnabled," & _
                       " @ZZBatchNumber, @Number, @CurrentBatchNumber, @Receipt1ID, @PoleDisplayMessageID, @Printer1Name," & _
                       " @Printer1Options, @Printer2Name, @Printer2Options, @ChannelID, @NetDisplayEnabled, @DefaultPriceLevel," & _
                       " @PoleDisplayName, @ScaleName, @ScannerName, @Printer1Type, @Printer2Type, @CashDrawer1Name," & _
                       " @CashDrawer1Enabled, @CashDrawer1WaitForClose, @CashDrawer1OpenTimeout," & _
                       " @CashDrawer2Name, @CashDrawer2Enabled, @CashDrawer2WaitForClose, @CashDrawer2OpenTimeout, @StoreID," & _
                       " @MICRName, @MICREnabled, @MICRTimeout, @MSRName, @MSREnabled, @SignatureCaptureName, @SignatureCaptureEnabled," & _
                       " @SignatureCaptureFormName, @TouchScreenEnabled, @KeyboardID, @DefaultServiceID, @PINPadEnabled, @PINPadName, " & _
                       "@PINPadSystem, @TransactionHost, @RealTimeSigCap, @Printer1GiftOptions, @Printer2GiftOptions, @POSTaskpad)"


            ' Passing stTransaction enlists the command in the caller's transaction. SqlClient
            ' refuses to execute a command on a connection with a pending local transaction unless
            ' that transaction is assigned. Using disposes only the command, not the connection or
            ' the transaction.
            Using cmdInsert As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' Lowers the timeout from the SqlClient default of 30 seconds. A blocked insert
                ' then fails after 15 seconds and reaches the catch as a timeout SqlException.
                cmdInsert.CommandTimeout = 15

                ' NVarChar is given no size, so SqlClient sizes the parameter from the string's
                ' length. A Nothing string leaves the parameter with no value, which SQL Server
                ' reports as a parameter not supplied. Every string argument must therefore be
                ' non-Nothing for the insert to succeed.
                cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdInsert.Parameters.Add("@PoleDisplayEnabled", SqlDbType.Bit).Value = blnPoleDisplayEnabled
                cmdInsert.Parameters.Add("@Receipt2ID", SqlDbType.Int).Value = intReceipt2ID
                cmdInsert.Parameters.Add("@ScaleEnabled", SqlDbType.Bit).Value = blnScaleEnabled
                ' Float is SQL Server's 8-byte floating type and matches Double, so the timeout is
                ' stored without conversion loss.
                cmdInsert.Parameters.Add("@ScaleTimeout", SqlDbType.Float).Value = dblScaleTimeout
                cmdInsert.Parameters.Add("@ScannerEnabled", SqlDbType.Bit).Value = blnScannerEnabled
                cmdInsert.Parameters.Add("@ZZBatchNumber", SqlDbType.Int).Value = intZZBatchNumber
                ' SmallInt matches the Int16 argument, range -32768 to 32767. Any value outside
                ' that range already fails at the caller when it converts to Int16.
                cmdInsert.Parameters.Add("@Number", SqlDbType.SmallInt).Value = shtNumber
                cmdInsert.Parameters.Add("@CurrentBatchNumber", SqlDbType.Int).Value = intCurrentBatchNumber
                cmdInsert.Parameters.Add("@Receipt1ID", SqlDbType.Int).Value = intReceipt1ID
                cmdInsert.Parameters.Add("@PoleDisplayMessageID", SqlDbType.Int).Value = intPoleDisplayMessageID
                cmdInsert.Parameters.Add("@Printer1Name", SqlDbType.NVarChar).Value = strPrinter1Name
                cmdInsert.Parameters.Add("@Printer1Options", SqlDbType.Int).Value = intPrinter1Options
                cmdInsert.Parameters.Add("@Printer2Name", SqlDbType.NVarChar).Value = strPrinter2Name
                cmdInsert.Parameters.Add("@Printer2Options", SqlDbType.Int).Value = intPrinter2Options
                cmdInsert.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
                cmdInsert.Parameters.Add("@NetDisplayEnabled", SqlDbType.Bit).Value = blnNetDisplayEnabled
                cmdInsert.Parameters.Add("@DefaultPriceLevel", SqlDbType.Int).Value = intDefaultPriceLevel
                cmdInsert.Parameters.Add("@PoleDisplayName", SqlDbType.NVarChar).Value = strPoleDisplayName
                cmdInsert.Parameters.Add("@ScaleName", SqlDbType.NVarChar).Value = strScaleName
                cmdInsert.Parameters.Add("@ScannerName", SqlDbType.NVarChar).Value = strScannerName
                cmdInsert.Parameters.Add("@Printer1Type", SqlDbType.Int).Value = intPrinter1Type
                cmdInsert.Parameters.Add("@Printer2Type", SqlDbType.Int).Value = intPrinter2Type
                cmdInsert.Parameters.Add("@CashDrawer1Name", SqlDbType.NVarChar).Value = strCashDrawer1Name
                cmdInsert.Parameters.Add("@CashDrawer1Enabled", SqlDbType.Bit).Value = blnCashDrawer1Enabled
                cmdInsert.Parameters.Add("@CashDrawer1WaitForClose", SqlDbType.Bit).Value = blnCashDrawer1WaitForClose
                cmdInsert.Parameters.Add("@CashDrawer1OpenTimeout", SqlDbType.Int).Value = intCashDrawer1OpenTimeout
                cmdInsert.Parameters.Add("@CashDrawer2Name", SqlDbType.NVarChar).Value = strCashDrawer2Name
                cmdInsert.Parameters.Add("@CashDrawer2Enabled", SqlDbType.Bit).Value = blnCashDrawer2Enabled
                cmdInsert.Parameters.Add("@CashDrawer2WaitForClose", SqlDbType.Bit).Value = blnCashDrawer2WaitForClose
                cmdInsert.Parameters.Add("@CashDrawer2OpenTimeout", SqlDbType.Int).Value = intCashDrawer2OpenTimeout
                cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdInsert.Parameters.Add("@MICRName", SqlDbType.NVarChar).Value = strMICRName
                cmdInsert.Parameters.Add("@MICREnabled", SqlDbType.Bit).Value = blnMICREnabled
                cmdInsert.Parameters.Add("@MICRTimeout", SqlDbType.Float).Value = dblMICRTimeout
                cmdInsert.Parameters.Add("@MSRName", SqlDbType.NVarChar).Value = strMSRName
                cmdInsert.Parameters.Add("@MSREnabled", SqlDbType.Bit).Value = blnMSREnabled
                cmdInsert.Parameters.Add("@SignatureCaptureName", SqlDbType.NVarChar).Value = strSignatureCaptureName
                cmdInsert.Parameters.Add("@SignatureCaptureEnabled", SqlDbType.Bit).Value = blnSignatureCaptureEnabled
                cmdInsert.Parameters.Add("@SignatureCaptureFormName", SqlDbType.NVarChar).Value = strSignatureCaptureFormName
                cmdInsert.Parameters.Add("@TouchScreenEnabled", SqlDbType.Bit).Value = blnTouchScreenEnabled
                cmdInsert.Parameters.Add("@KeyboardID", SqlDbType.Int).Value = intKeyboardID
                cmdInsert.Parameters.Add("@DefaultServiceID", SqlDbType.Int).Value = intDefaultServiceID
                cmdInsert.Parameters.Add("@PINPadEnabled", SqlDbType.Bit).Value = blnPINPadEnabled
                cmdInsert.Parameters.Add("@PINPadName", SqlDbType.NVarChar).Value = strPINPadName
                ' Unlike the other name parameters, this one is VarChar, so the text is sent as
                ' non-Unicode. Its type has to stay in step with the PINPadSystem column if either
                ' one changes.
                cmdInsert.Parameters.Add("@PINPadSystem", SqlDbType.VarChar).Value = strPINPadSystem
                cmdInsert.Parameters.Add("@TransactionHost", SqlDbType.Int).Value = intTransactionHost
                cmdInsert.Parameters.Add("@RealTimeSigCap", SqlDbType.Bit).Value = blnRealTimeSigCap
                cmdInsert.Parameters.Add("@Printer1GiftOptions", SqlDbType.Int).Value = intPrinter1GiftOptions
                cmdInsert.Parameters.Add("@Printer2GiftOptions", SqlDbType.Int).Value = intPrinter2GiftOptions
                cmdInsert.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                ' The row count from ExecuteNonQuery is ignored. A constraint or type error
                ' surfaces as a SqlException and falls into the general catch before the identity
                ' is read.
                cmdInsert.ExecuteNonQuery()

            End Using

            ' @@Identity gives the last identity value created in this session in any scope. So
            ' the query must run right after the insert, on the same connection and transaction.
            ' Any insert fired meanwhile in the session, a trigger included, would change the
            ' number returned.
            Using cmdGetIdentity As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' Uses the same 15 second limit as the insert, so the whole call waits at most
                ' about 30 seconds on the server.
                cmdGetIdentity.CommandTimeout = 15

                ' @@Identity comes back as numeric(38,0), a Decimal, and CInt converts it to
                ' Integer. For example, a Decimal 1042 returns 1042. If no identity was generated,
                ' the scalar is DBNull and CInt throws, and the catch wraps that as an insert
                ' error. Returning inside Using still disposes the command first.
                Return CInt(cmdGetIdentity.ExecuteScalar)

            End Using

        Catch err As Threading.ThreadAbortException
            ' Rethrows a thread abort unchanged so it is not turned into an ApplicationException.
            ' Callers shutting a thread down still see the original exception type.
            Throw

        Catch err As Exception
            ' Prefixes the inner message with the method and table name and keeps the original as
            ' InnerException, so a SqlException's number stays reachable. For example, an inner
            ' "Timeout expired." becomes "clsDbRegister.Insert: Error inserting record to table
            ' "Register": Timeout expired." Both overloads produce identical text.
            Throw New ApplicationException("clsDbRegister.Insert: Error inserting record to table ""Register"": " & err.Message, err)

        End Try

    End Function

    ''' <summary>
    ''' Inserts a Register row with an ID given by the caller and returns nothing, since the key is
    ''' already known. intID sits between intZZBatchNumber and shtNumber, so positional callers must
    ''' insert it there. When ID is an identity column, SQL Server accepts an explicit value only
    ''' while IDENTITY_INSERT is ON for Register in this session, and this method does not set it.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal strDescription As String, _
                             ByVal blnPoleDisplayEnabled As Boolean, _
                             ByVal intReceipt2ID As Integer, _
                             ByVal blnScaleEnabled As Boolean, _
                             ByVal dblScaleTimeout As Double, _
                             ByVal blnScannerEnabled As Boolean, _
                             ByVal intZZBatchNumber As Integer, _
                             ByVal intID As Integer, _
                             ByVal shtNumber As Int16, _
                             ByVal intCurrentBatchNumber As Integer, _
                             ByVal intReceipt1ID As Integer, _
                             ByVal intPoleDisplayMessageID As Integer, _
                             ByVal strPrinter1Name As String, _
                             ByVal intPrinter1Options As Integer, _
                             ByVal strPrinter2Name As String, _
                             ByVal intPrinter2Options As Integer, _
                             ByVal intChannelID As Integer, _
                             ByVal blnNetDisplayEnabled As Boolean, _
                             ByVal intDefaultPriceLevel As Integer, _
                             ByVal strPoleDisplayName As String, _
                             ByVal strScaleName As String, _
                             ByVal strScannerName As String, _
                             ByVal intPrinter1Type As Integer, _
                             ByVal intPrinter2Type As Integer, _
                             ByVal strCashDrawer1Name As String, _
                             ByVal blnCashDrawer1Enabled As Boolean, _
                             ByVal blnCashDrawer1WaitForClose As Boolean, _
                             ByVal intCashDrawer1OpenTimeout As Integer, _
                             ByVal strCashDrawer2Name As String, _
                             ByVal blnCashDrawer2Enabled As Boolean, _
                             ByVal blnCashDrawer2WaitForClose As Boolean, _
                             ByVal intCashDrawer2OpenTimeout As Integer, _
                             ByVal intStoreID As Integer, _
                             ByVal strMICRName As String, _
                             ByVal blnMICREnabled As Boolean, _
                             ByVal dblMICRTimeout As Double, _
                             ByVal strMSRName As String, _
                             ByVal blnMSREnabled As Boolean, _
                             ByVal strSignatureCaptureName As String, _
                             ByVal blnSignatureCaptureEnabled As Boolean, _
                             ByVal strSignatureCaptureFormName As String, _
                             ByVal blnTouchScreenEnabled As Boolean, _
                             ByVal intKeyboardID As Integer, _
                             ByVal intDefaultServiceID As Integer, _
                             ByVal blnPINPadEnabled As Boolean, _
                             ByVal strPINPadName As String, _
                             ByVal strPINPadSystem As String, _
                             ByVal intTransactionHost As Integer, _
                             ByVal blnRealTimeSigCap As Boolean, _
                             ByVal intPrinter1GiftOptions As Integer, _
                             ByVal intPrinter2GiftOptions As Integer, _
                             ByVal intPOSTaskpad As Integer)

        ' As in the Function, a failure leaves the transaction untouched for the caller to roll
        ' back.
        Try

            Dim strSQL As String

            ' Same statement as the Function's, with [ID] and @ID added after ZZBatchNumber,
            ' giving 52 columns. The two statements must change together or the overloads will
            ' write different column sets.
            strSQL = "INSERT INTO [Register] " & _
                     "([Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled]," & _
                       " [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name]," & _
                       " [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DefaultPriceLevel]," & _
                       " [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name]," & _
                       " [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout]," & _
                       " [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID]," & _
                       " [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled]," & _
                       " [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], " & _
                       "[PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad]) " & _
                     "VALUES " & _
                     "(@Description, @PoleDisplayEnabled, @Receipt2ID, @ScaleEnabled, @ScaleTimeout, @ScannerEnabled," & _
                       " @ZZBatchNumber, @ID, @Number, @CurrentBatchNumber, @Receipt1ID, @PoleDisplayMessageID, @Printer1Name," & _
                       " @Printer1Options, @Printer2Name, @Printer2Options, @ChannelID, @NetDisplayEnabled, @DefaultPriceLevel," & _
                       " @PoleDisplayName, @ScaleName, @ScannerName, @Printer1Type, @Printer2Type, @CashDrawer1Name," & _
                       " @CashDrawer1Enabled, @CashDrawer1WaitForClose, @CashDrawer1OpenTimeout," & _
                       " @CashDrawer2Name, @CashDrawer2Enabled, @CashDrawer2WaitForClose, @CashDrawer2OpenTimeout, @StoreID," & _
                       " @MICRName, @MICREnabled, @MICRTimeout, @MSRName, @MSREnabled, @SignatureCaptureName, @SignatureCaptureEnabled," & _
                       " @SignatureCaptureFormName, @TouchScreenEnabled, @KeyboardID, @DefaultServiceID, @PINPadEnabled, @PINPadName, " & _
                       "@PINPadSystem, @TransactionHost, @RealTimeSigCap, @Printer1GiftOptions, @Printer2GiftOptions, @POSTaskpad)"


            ' Enlisted in the caller's transaction for the same reason as the Function's insert. A
            ' later rollback by the caller removes this row too.
            Using cmdInsert As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' Same 15 second limit as the Function, after which a timeout SqlException reaches
                ' the catch.
                cmdInsert.CommandTimeout = 15

                cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdInsert.Parameters.Add("@PoleDisplayEnabled", SqlDbType.Bit).Value = blnPoleDisplayEnabled
                cmdInsert.Parameters.Add("@Receipt2ID", SqlDbType.Int).Value = intReceipt2ID
                cmdInsert.Parameters.Add("@ScaleEnabled", SqlDbType.Bit).Value = blnScaleEnabled
                cmdInsert.Parameters.Add("@ScaleTimeout", SqlDbType.Float).Value = dblScaleTimeout
                cmdInsert.Parameters.Add("@ScannerEnabled", SqlDbType.Bit).Value = blnScannerEnabled
                cmdInsert.Parameters.Add("@ZZBatchNumber", SqlDbType.Int).Value = intZZBatchNumber
                ' Binds the caller's key as Int. Because parameters match by name, its place among
                ' the Add calls does not affect which column receives it.
                cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdInsert.Parameters.Add("@Number", SqlDbType.SmallInt).Value = shtNumber
                cmdInsert.Parameters.Add("@CurrentBatchNumber", SqlDbType.Int).Value = intCurrentBatchNumber
                cmdInsert.Parameters.Add("@Receipt1ID", SqlDbType.Int).Value = intReceipt1ID
                cmdInsert.Parameters.Add("@PoleDisplayMessageID", SqlDbType.Int).Value = intPoleDisplayMessageID
                cmdInsert.Parameters.Add("@Printer1Name", SqlDbType.NVarChar).Value = strPrinter1Name
                cmdInsert.Parameters.Add("@Printer1Options", SqlDbType.Int).Value = intPrinter1Options
                cmdInsert.Parameters.Add("@Printer2Name", SqlDbType.NVarChar).Value = strPrinter2Name
                cmdInsert.Parameters.Add("@Printer2Options", SqlDbType.Int).Value = intPrinter2Options
                cmdInsert.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
                cmdInsert.Parameters.Add("@NetDisplayEnabled", SqlDbType.Bit).Value = blnNetDisplayEnabled
                cmdInsert.Parameters.Add("@DefaultPriceLevel", SqlDbType.Int).Value = intDefaultPriceLevel
                cmdInsert.Parameters.Add("@PoleDisplayName", SqlDbType.NVarChar).Value = strPoleDisplayName
                cmdInsert.Parameters.Add("@ScaleName", SqlDbType.NVarChar).Value = strScaleName
                cmdInsert.Parameters.Add("@ScannerName", SqlDbType.NVarChar).Value = strScannerName
                cmdInsert.Parameters.Add("@Printer1Type", SqlDbType.Int).Value = intPrinter1Type
                cmdInsert.Parameters.Add("@Printer2Type", SqlDbType.Int).Value = intPrinter2Type
                cmdInsert.Parameters.Add("@CashDrawer1Name", SqlDbType.NVarChar).Value = strCashDrawer1Name
                cmdInsert.Parameters.Add("@CashDrawer1Enabled", SqlDbType.Bit).Value = blnCashDrawer1Enabled
                cmdInsert.Parameters.Add("@CashDrawer1WaitForClose", SqlDbType.Bit).Value = blnCashDrawer1WaitForClose
                cmdInsert.Parameters.Add("@CashDrawer1OpenTimeout", SqlDbType.Int).Value = intCashDrawer1OpenTimeout
                cmdInsert.Parameters.Add("@CashDrawer2Name", SqlDbType.NVarChar).Value = strCashDrawer2Name
                cmdInsert.Parameters.Add("@CashDrawer2Enabled", SqlDbType.Bit).Value = blnCashDrawer2Enabled
                cmdInsert.Parameters.Add("@CashDrawer2WaitForClose", SqlDbType.Bit).Value = blnCashDrawer2WaitForClose
                cmdInsert.Parameters.Add("@CashDrawer2OpenTimeout", SqlDbType.Int).Value = intCashDrawer2OpenTimeout
                cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdInsert.Parameters.Add("@MICRName", SqlDbType.NVarChar).Value = strMICRName
                cmdInsert.Parameters.Add("@MICREnabled", SqlDbType.Bit).Value = blnMICREnabled
                cmdInsert.Parameters.Add("@MICRTimeout", SqlDbType.Float).Value = dblMICRTimeout
                cmdInsert.Parameters.Add("@MSRName", SqlDbType.NVarChar).Value = strMSRName
                cmdInsert.Parameters.Add("@MSREnabled", SqlDbType.Bit).Value = blnMSREnabled
                cmdInsert.Parameters.Add("@SignatureCaptureName", SqlDbType.NVarChar).Value = strSignatureCaptureName
                cmdInsert.Parameters.Add("@SignatureCaptureEnabled", SqlDbType.Bit).Value = blnSignatureCaptureEnabled
                cmdInsert.Parameters.Add("@SignatureCaptureFormName", SqlDbType.NVarChar).Value = strSignatureCaptureFormName
                cmdInsert.Parameters.Add("@TouchScreenEnabled", SqlDbType.Bit).Value = blnTouchScreenEnabled
                cmdInsert.Parameters.Add("@KeyboardID", SqlDbType.Int).Value = intKeyboardID
                cmdInsert.Parameters.Add("@DefaultServiceID", SqlDbType.Int).Value = intDefaultServiceID
                cmdInsert.Parameters.Add("@PINPadEnabled", SqlDbType.Bit).Value = blnPINPadEnabled
                cmdInsert.Parameters.Add("@PINPadName", SqlDbType.NVarChar).Value = strPINPadName
                ' Kept as VarChar here as well, matching the Function, so both overloads send
                ' PINPadSystem the same way.
                cmdInsert.Parameters.Add("@PINPadSystem", SqlDbType.VarChar).Value = strPINPadSystem
                cmdInsert.Parameters.Add("@TransactionHost", SqlDbType.Int).Value = intTransactionHost
                cmdInsert.Parameters.Add("@RealTimeSigCap", SqlDbType.Bit).Value = blnRealTimeSigCap
                cmdInsert.Parameters.Add("@Printer1GiftOptions", SqlDbType.Int).Value = intPrinter1GiftOptions
                cmdInsert.Parameters.Add("@Printer2GiftOptions", SqlDbType.Int).Value = intPrinter2GiftOptions
                cmdInsert.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                ' No identity read follows, because the row's key is intID itself. A duplicate or
                ' rejected ID surfaces here as a SqlException.
                cmdInsert.ExecuteNonQuery()

            End Using

        Catch err As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, matching the Function's handling.
            Throw

        Catch err As Exception
            ' Same message as the Function, so the text alone does not say which overload failed.
            ' The stack trace in the inner exception does.
            Throw New ApplicationException("clsDbRegister.Insert: Error inserting record to table ""Register"": " & err.Message, err)

        End Try

    End Sub

#End Region

End Class
