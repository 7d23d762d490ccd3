' Writes one new row to the Register table of the database reached through
' Settings.RmsConnectionString, using two overloads of Insert that share the same column list and
' parameter binding. The Function form leaves ID out of the statement. After the insert it reads
' the identity value back with SELECT @@Identity on the same open connection and returns it. The
' Sub form takes the ID from the caller, writes it as an ordinary column and returns nothing. Each
' call opens and disposes its own connection, so calls share no state. Every failure except a
' thread abort reaches the caller as an ApplicationException that wraps the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRegister

    ''' <summary>
    ''' Insert a record to the Register table in the RMS database
    ''' </summary>
    ''' <returns>Returns the ID of the newly created record</returns>
    Friend Shared Function Insert( _
        ByVal strDescription As String, _
        ByVal blnPoleDisplayEnabled As Boolean, _
        ByVal intReceipt2ID As Int32, _
        ByVal blnScaleEnabled As Boolean, _
        ByVal dblScaleTimeout As Double, _
        ByVal blnScannerEnabled As Boolean, _
        ByVal intZZBatchNumber As Int32, _
        ByVal shtNumber As Int16, _
        ByVal intCurrentBatchNumber As Int32, _
        ByVal intReceipt1ID As Int32, _
        ByVal intPoleDisplayMessageID As Int32, _
        ByVal strPrinter1Name As String, _
        ByVal intPrinter1Options As Int32, _
        ByVal strPrinter2Name As String, _
        ByVal intPrinter2Options As Int32, _
        ByVal intChannelID As Int32, _
        ByVal blnNetDisplayEnabled As Boolean, _
        ByVal intDefaultPriceLevel As Int32, _
        ByVal strPoleDisplayName As String, _
        ByVal strScaleName As String, _
        ByVal strScannerName As String, _
        ByVal intPrinter1Type As Int32, _
        ByVal intPrinter2Type As Int32, _
        ByVal strCashDrawer1Name As String, _
        ByVal blnCashDrawer1Enabled As Boolean, _
        ByVal blnCashDrawer1WaitForClose As Boolean, _
        ByVal intCashDrawer1OpenTimeout As Int32, _
        ByVal strCashDrawer2Name As String, _
        ByVal blnCashDrawer2Enabled As Boolean, _
        ByVal blnCashDrawer2WaitForClose As Boolean, _
        ByVal intCashDrawer2OpenTimeout As Int32, _
        ByVal intStoreID As Int32, _
        ByVal strMICRName As String, _
        ByVal blnMICREnabled As Boolean, _
        ByVal dblMICRTimeout As Double, _
        ByVal strMSRName As String, _
        ByVal blnMSREnabled As Boolean, _
        ByVal strSignatureCaptureName As String, _
        ByVal blnSignatureCaptureEnabled As Boolean, _
        ByVal strSignatureCaptureFormName As String, _
        ByVal blnTouchScreenEnabled As Boolean, _
        ByVal intKeyboardID As Int32, _
        ByVal intDefaultServiceID As Int32, _
        ByVal blnPINPadEnabled As Boolean, _
        ByVal strPINPadName As String, _
        ByVal strPINPadSystem As String, _
        ByVal intTransactionHost As Int32, _
        ByVal blnRealTimeSigCap As Boolean, _
        ByVal intPrinter1GiftOptions As Int32, _
        ByVal intPrinter2GiftOptions As Int32, _
        ByVal intPOSTaskpad As Int32) _
        As Int32
        ' Everything from building the SQL to reading the identity sits in one Try, so a failure
        ' at any step, including opening the connection, takes the same wrapping path below.
        Try
            ' Holds the parameterised statement; no caller value is concatenated into it, so the
            ' values travel only through the SqlParameter objects added below.
            Dim strSql As String
            ' The column list and the VALUES list must stay in step, with each column paired to
            ' the placeholder at the same position. Every @name used here needs a parameter of the
            ' same name added below, or SQL Server rejects the command. ID is not listed, so the
            ' statement leaves its value to the database, and the identity read further down
            ' depends on that.
            strSql = "INSERT INTO [Register] (" & _
                "[Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], " & _
                "[ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [Number], [CurrentBatchNumber], " & _
                "[Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                "[ChannelID], [NetDisplayEnabled], [DefaultPriceLevel], [PoleDisplayName], " & _
                "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], " & _
                "[CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], " & _
                "[SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], " & _
                "[Printer2GiftOptions], [POSTaskpad]" & _
            ") " & _
                "VALUES (" & _
                "@Description, @PoleDisplayEnabled, @Receipt2ID, @ScaleEnabled, " & _
                "@ScaleTimeout, @ScannerEnabled, @ZZBatchNumber, @Number, @CurrentBatchNumber, " & _
                "@Receipt1ID, @PoleDisplayMessageID, @Printer1Name, @Printer1Options, @Printer2Name, @Printer2Options, " & _
                "@ChannelID, @NetDisplayEnabled, @DefaultPriceLevel, @PoleDisplayName, " & _
                "@ScaleName, @ScannerName, @Printer1Type, @Printer2Type, " & _
                "@CashDrawer1Name, @CashDrawer1Enabled, @CashDrawer1WaitForClose, @CashDrawer1OpenTimeout, @CashDrawer2Name, " & _
                "@CashDrawer2Enabled, @CashDrawer2WaitForClose, @CashDrawer2OpenTimeout, @StoreID, " & _
                "@MICRName, @MICREnabled, @MICRTimeout, @MSRName, @MSREnabled, " & _
                "@SignatureCaptureName, @SignatureCaptureEnabled, @SignatureCaptureFormName, @TouchScreenEnabled, @KeyboardID, " & _
                "@DefaultServiceID, @PINPadEnabled, @PINPadName, @PINPadSystem, @TransactionHost, @RealTimeSigCap, @Printer1GiftOptions, " & _
                "@Printer2GiftOptions, @POSTaskpad)"

            ' A fresh connection is made for each call; the Using block disposes it on every exit
            ' path, including the exception path where the explicit Close below is skipped.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                ' Opened before either command runs, so the INSERT and the identity query execute
                ' in one session, which @@Identity needs in order to see this insert's value.
                cn.Open()
                ' The INSERT command is disposed at its End Using before the identity command is
                ' created; both run on the same cn.
                Using cm As New SqlCommand(strSql, cn)
                    ' Fifteen seconds per command instead of the SqlCommand default of thirty; a
                    ' timeout raises a SqlException that the outer Catch wraps.
                    cm.CommandTimeout = 15

                    ' SqlClient binds parameters by name, so the order of these Add calls does not
                    ' have to match the column list. No size is given for the NVarChar parameters,
                    ' so each size is taken from the value's length. A string argument of Nothing
                    ' leaves Value null, which SqlClient treats as an unsupplied parameter rather
                    ' than SQL NULL, and the command then fails; callers must pass a non-Nothing
                    ' string for every text column.
                    cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    ' Boolean values go in as Bit, True as 1 and False as 0.
                    cm.Parameters.Add("@PoleDisplayEnabled", SqlDbType.Bit).Value = blnPoleDisplayEnabled
                    cm.Parameters.Add("@Receipt2ID", SqlDbType.Int).Value = intReceipt2ID
                    cm.Parameters.Add("@ScaleEnabled", SqlDbType.Bit).Value = blnScaleEnabled
                    ' SqlDbType.Float is SQL Server's eight-byte float, the same width as a .NET
                    ' Double, so the timeout is sent without narrowing.
                    cm.Parameters.Add("@ScaleTimeout", SqlDbType.Float).Value = dblScaleTimeout
                    cm.Parameters.Add("@ScannerEnabled", SqlDbType.Bit).Value = blnScannerEnabled
                    cm.Parameters.Add("@ZZBatchNumber", SqlDbType.Int).Value = intZZBatchNumber
                    ' Number is the only SmallInt parameter, matching the Int16 argument, so any
                    ' value from -32768 to 32767 passes through without conversion.
                    cm.Parameters.Add("@Number", SqlDbType.SmallInt).Value = shtNumber
                    cm.Parameters.Add("@CurrentBatchNumber", SqlDbType.Int).Value = intCurrentBatchNumber
                    cm.Parameters.Add("@Receipt1ID", SqlDbType.Int).Value = intReceipt1ID
                    cm.Parameters.Add("@PoleDisplayMessageID", SqlDbType.Int).Value = intPoleDisplayMessageID
                    cm.Parameters.Add("@Printer1Name", SqlDbType.NVarChar).Value = strPrinter1Name
                    cm.Parameters.Add("@Printer1Options", SqlDbType.Int).Value = intPrinter1Options
                    cm.Parameters.Add("@Printer2Name", SqlDbType.NVarChar).Value = strPrinter2Name
                    cm.Parameters.Add("@Printer2Options", SqlDbType.Int).Value = intPrinter2Options
                    cm.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
                    cm.Parameters.Add("@NetDisplayEnabled", SqlDbType.Bit).Value = blnNetDisplayEnabled
                    cm.Parameters.Add("@DefaultPriceLevel", SqlDbType.Int).Value = intDefaultPriceLevel
                    cm.Parameters.Add("@PoleDisplayName", SqlDbType.NVarChar).Value = strPoleDisplayName
                    cm.Parameters.Add("@ScaleName", SqlDbType.NVarChar).Value = strScaleName
                    cm.Parameters.Add("@ScannerName", SqlDbType.NVarChar).Value = strScannerName
                    cm.Parameters.Add("@Printer1Type", SqlDbType.Int).Value = intPrinter1Type
                    cm.Parameters.Add("@Printer2Type", SqlDbType.Int).Value = intPrinter2Type
                    cm.Parameters.Add("@CashDrawer1Name", SqlDbType.NVarChar).Value = strCashDrawer1Name
                    cm.Parameters.Add("@CashDrawer1Enabled", SqlDbType.Bit).Value = blnCashDrawer1Enabled
                    cm.Parameters.Add("@CashDrawer1WaitForClose", SqlDbType.Bit).Value = blnCashDrawer1WaitForClose
                    cm.Parameters.Add("@CashDrawer1OpenTimeout", SqlDbType.Int).Value = intCashDrawer1OpenTimeout
                    cm.Parameters.Add("@CashDrawer2Name", SqlDbType.NVarChar).Value = strCashDrawer2Name
                    cm.Parameters.Add("@CashDrawer2Enabled", SqlDbType.Bit).Value = blnCashDrawer2Enabled
                    cm.Parameters.Add("@CashDrawer2WaitForClose", SqlDbType.Bit).Value = blnCashDrawer2WaitForClose
                    cm.Parameters.Add("@CashDrawer2OpenTimeout", SqlDbType.Int).Value = intCashDrawer2OpenTimeout
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@MICRName", SqlDbType.NVarChar).Value = strMICRName
                    cm.Parameters.Add("@MICREnabled", SqlDbType.Bit).Value = blnMICREnabled
                    cm.Parameters.Add("@MICRTimeout", SqlDbType.Float).Value = dblMICRTimeout
                    cm.Parameters.Add("@MSRName", SqlDbType.NVarChar).Value = strMSRName
                    cm.Parameters.Add("@MSREnabled", SqlDbType.Bit).Value = blnMSREnabled
                    cm.Parameters.Add("@SignatureCaptureName", SqlDbType.NVarChar).Value = strSignatureCaptureName
                    cm.Parameters.Add("@SignatureCaptureEnabled", SqlDbType.Bit).Value = blnSignatureCaptureEnabled
                    cm.Parameters.Add("@SignatureCaptureFormName", SqlDbType.NVarChar).Value = strSignatureCaptureFormName
                    cm.Parameters.Add("@TouchScreenEnabled", SqlDbType.Bit).Value = blnTouchScreenEnabled
                    cm.Parameters.Add("@KeyboardID", SqlDbType.Int).Value = intKeyboardID
                    cm.Parameters.Add("@DefaultServiceID", SqlDbType.Int).Value = intDefaultServiceID
                    cm.Parameters.Add("@PINPadEnabled", SqlDbType.Bit).Value = blnPINPadEnabled
                    cm.Parameters.Add("@PINPadName", SqlDbType.NVarChar).Value = strPINPadName
                    ' PINPadSystem is the only text parameter sent as VarChar rather than
                    ' NVarChar, so it travels as non-Unicode text, and characters outside the code
                    ' page used for that conversion can be replaced.
                    cm.Parameters.Add("@PINPadSystem", SqlDbType.VarChar).Value = strPINPadSystem
                    cm.Parameters.Add("@TransactionHost", SqlDbType.Int).Value = intTransactionHost
                    cm.Parameters.Add("@RealTimeSigCap", SqlDbType.Bit).Value = blnRealTimeSigCap
                    cm.Parameters.Add("@Printer1GiftOptions", SqlDbType.Int).Value = intPrinter1GiftOptions
                    cm.Parameters.Add("@Printer2GiftOptions", SqlDbType.Int).Value = intPrinter2GiftOptions
                    cm.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                    ' Runs the INSERT. Its row count is ignored, so a statement that completes
                    ' counts as success here, and any SQL error surfaces as a SqlException.
                    cm.ExecuteNonQuery()
                End Using
                ' @@Identity reports the last identity value created in this connection's session,
                ' so this second command must reuse cn; on a new connection it would not refer to
                ' the row just inserted. If no identity value has been created in the session, the
                ' query yields NULL.
                Using cm As New SqlCommand("SELECT @@Identity", cn)
                    ' The same fifteen-second limit applies to the identity query.
                    cm.CommandTimeout = 15
                    ' ExecuteScalar returns the first column of the first row, which for
                    ' @@Identity is a Decimal, and CType narrows it to Int32: a Decimal 7 becomes
                    ' the returned 7. A NULL result arrives as DBNull and a value past
                    ' Int32.MaxValue does not fit; either one raises a conversion error that the
                    ' outer Catch wraps. Assigning to the function name sets the return value
                    ' without leaving the method.
                    Insert = CType(cm.ExecuteScalar, Int32)
                End Using
                ' Closes the connection once both commands are done on the success path; the End
                ' Using that follows disposes it whether or not this line was reached.
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, keeping its type and stack, so the broader
            ' Catch that follows does not turn it into an ApplicationException. This Catch must
            ' stay ahead of that one because VB tests Catch clauses in order.
            Throw
        Catch ex As Exception
            ' Every other failure, from opening the connection through the identity conversion,
            ' becomes an ApplicationException whose message is the method prefix followed by the
            ' original message. The original stays as InnerException, so callers can still inspect
            ' a SqlException's details. Because the insert runs before the identity query, a
            ' failure in that query leaves the new row in the table even though the caller sees
            ' only the exception.
            Throw New ApplicationException("clsDbRegister.Insert: Error inserting record to table ""Register"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Insert a record to the Register table in the RMS database
    ''' </summary>
    ''' <remarks>Requires the ID (pk) of the record to be inserted</remarks>
    Friend Shared Sub Insert( _
    ByVal strDescription As String, _
    ByVal blnPoleDisplayEnabled As Boolean, _
    ByVal intReceipt2ID As Int32, _
    ByVal blnScaleEnabled As Boolean, _
    ByVal dblScaleTimeout As Double, _
    ByVal blnScannerEnabled As Boolean, _
    ByVal intZZBatchNumber As Int32, _
    ByVal intID As Int32, _
    ByVal shtNumber As Int16, _
    ByVal intCurrentBatchNumber As Int32, _
    ByVal intReceipt1ID As Int32, _
    ByVal intPoleDisplayMessageID As Int32, _
    ByVal strPrinter1Name As String, _
    ByVal intPrinter1Options As Int32, _
    ByVal strPrinter2Name As String, _
    ByVal intPrinter2Options As Int32, _
    ByVal intChannelID As Int32, _
    ByVal blnNetDisplayEnabled As Boolean, _
    ByVal intDefaultPriceLevel As Int32, _
    ByVal strPoleDisplayName As String, _
    ByVal strScaleName As String, _
    ByVal strScannerName As String, _
    ByVal intPrinter1Type As Int32, _
    ByVal intPrinter2Type As Int32, _
    ByVal strCashDrawer1Name As String, _
    ByVal blnCashDrawer1Enabled As Boolean, _
    ByVal blnCashDrawer1WaitForClose As Boolean, _
    ByVal intCashDrawer1OpenTimeout As Int32, _
    ByVal strCashDrawer2Name As String, _
    ByVal blnCashDrawer2Enabled As Boolean, _
    ByVal blnCashDrawer2WaitForClose As Boolean, _
    ByVal intCashDrawer2OpenTimeout As Int32, _
    ByVal intStoreID As Int32, _
    ByVal strMICRName As String, _
    ByVal blnMICREnabled As Boolean, _
    ByVal dblMICRTimeout As Double, _
    ByVal strMSRName As String, _
    ByVal blnMSREnabled As Boolean, _
    ByVal strSignatureCaptureName As String, _
    ByVal blnSignatureCaptureEnabled As Boolean, _
    ByVal strSignatureCaptureFormName As String, _
    ByVal blnTouchScreenEnabled As Boolean, _
    ByVal intKeyboardID As Int32, _
    ByVal intDefaultServiceID As Int32, _
    ByVal blnPINPadEnabled As Boolean, _
    ByVal strPINPadName As String, _
    ByVal strPINPadSystem As String, _
    ByVal intTransactionHost As Int32, _
    ByVal blnRealTimeSigCap As Boolean, _
    ByVal intPrinter1GiftOptions As Int32, _
    ByVal intPrinter2GiftOptions As Int32, _
    ByVal intPOSTaskpad As Int32)
        ' Same flow as the returning overload without the identity step: build, bind, execute
        ' once, close. The caller's ID is written directly, so picking a value the table will
        ' accept is the caller's job, and any key conflict the database reports comes back as the
        ' wrapped exception.
        Try
            Dim strSql As String
            ' Identical to the statement in the Function overload except that [ID] and @ID are
            ' inserted between ZZBatchNumber and Number in both lists. A change to the columns
            ' must be made in both overloads' statements and bindings.
            strSql = "INSERT INTO [Register] (" & _
                "[Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], " & _
                "[ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], " & _
                "[Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                "[ChannelID], [NetDisplayEnabled], [DefaultPriceLevel], [PoleDisplayName], " & _
                "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], " & _
                "[CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], " & _
                "[SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], " & _
                "[Printer2GiftOptions], [POSTaskpad]" & _
            ") " & _
                "VALUES (" & _
                "@Description, @PoleDisplayEnabled, @Receipt2ID, @ScaleEnabled, " & _
                "@ScaleTimeout, @ScannerEnabled, @ZZBatchNumber, @ID, @Number, @CurrentBatchNumber, " & _
                "@Receipt1ID, @PoleDisplayMessageID, @Printer1Name, @Printer1Options, @Printer2Name, @Printer2Options, " & _
                "@ChannelID, @NetDisplayEnabled, @DefaultPriceLevel, @PoleDisplayName, " & _
                "@ScaleName, @ScannerName, @Printer1Type, @Printer2Type, " & _
                "@CashDrawer1Name, @CashDrawer1Enabled, @CashDrawer1WaitForClose, @CashDrawer1OpenTimeout, @CashDrawer2Name, " & _
                "@CashDrawer2Enabled, @CashDrawer2WaitForClose, @CashDrawer2OpenTimeout, @StoreID, " & _
                "@MICRName, @MICREnabled, @MICRTimeout, @MSRName, @MSREnabled, " & _
                "@SignatureCaptureName, @SignatureCaptureEnabled, @SignatureCaptureFormName, @TouchScreenEnabled, @KeyboardID, " & _
                "@DefaultServiceID, @PINPadEnabled, @PINPadName, @PINPadSystem, @TransactionHost, @RealTimeSigCap, @Printer1GiftOptions, " & _
                "@Printer2GiftOptions, @POSTaskpad)"

            ' Only one command runs here, so nothing ties the work to a session beyond this Using,
            ' which disposes the connection on every exit.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    ' The same fifteen-second limit as the other overload.
                    cm.CommandTimeout = 15

                    ' Each binding matches the Function overload's, with the same types, the same
                    ' by-name matching and the same rule that strings must not be Nothing.
                    cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cm.Parameters.Add("@PoleDisplayEnabled", SqlDbType.Bit).Value = blnPoleDisplayEnabled
                    cm.Parameters.Add("@Receipt2ID", SqlDbType.Int).Value = intReceipt2ID
                    cm.Parameters.Add("@ScaleEnabled", SqlDbType.Bit).Value = blnScaleEnabled
                    cm.Parameters.Add("@ScaleTimeout", SqlDbType.Float).Value = dblScaleTimeout
                    cm.Parameters.Add("@ScannerEnabled", SqlDbType.Bit).Value = blnScannerEnabled
                    cm.Parameters.Add("@ZZBatchNumber", SqlDbType.Int).Value = intZZBatchNumber
                    ' The caller's ID is sent as Int. In the parameter list intID sits eighth,
                    ' just before shtNumber, so a positional call must place it there; this extra
                    ' argument is also what lets VB choose this Sub over the Function.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@Number", SqlDbType.SmallInt).Value = shtNumber
                    cm.Parameters.Add("@CurrentBatchNumber", SqlDbType.Int).Value = intCurrentBatchNumber
                    cm.Parameters.Add("@Receipt1ID", SqlDbType.Int).Value = intReceipt1ID
                    cm.Parameters.Add("@PoleDisplayMessageID", SqlDbType.Int).Value = intPoleDisplayMessageID
                    cm.Parameters.Add("@Printer1Name", SqlDbType.NVarChar).Value = strPrinter1Name
                    cm.Parameters.Add("@Printer1Options", SqlDbType.Int).Value = intPrinter1Options
                    cm.Parameters.Add("@Printer2Name", SqlDbType.NVarChar).Value = strPrinter2Name
                    cm.Parameters.Add("@Printer2Options", SqlDbType.Int).Value = intPrinter2Options
                    cm.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
                    cm.Parameters.Add("@NetDisplayEnabled", SqlDbType.Bit).Value = blnNetDisplayEnabled
                    cm.Parameters.Add("@DefaultPriceLevel", SqlDbType.Int).Value = intDefaultPriceLevel
                    cm.Parameters.Add("@PoleDisplayName", SqlDbType.NVarChar).Value = strPoleDisplayName
                    cm.Parameters.Add("@ScaleName", SqlDbType.NVarChar).Value = strScaleName
                    cm.Parameters.Add("@ScannerName", SqlDbType.NVarChar).Value = strScannerName
                    cm.Parameters.Add("@Printer1Type", SqlDbType.Int).Value = intPrinter1Type
                    cm.Parameters.Add("@Printer2Type", SqlDbType.Int).Value = intPrinter2Type
                    cm.Parameters.Add("@CashDrawer1Name", SqlDbType.NVarChar).Value = strCashDrawer1Name
                    cm.Parameters.Add("@CashDrawer1Enabled", SqlDbType.Bit).Value = blnCashDrawer1Enabled
                    cm.Parameters.Add("@CashDrawer1WaitForClose", SqlDbType.Bit).Value = blnCashDrawer1WaitForClose
                    cm.Parameters.Add("@CashDrawer1OpenTimeout", SqlDbType.Int).Value = intCashDrawer1OpenTimeout
                    cm.Parameters.Add("@CashDrawer2Name", SqlDbType.NVarChar).Value = strCashDrawer2Name
                    cm.Parameters.Add("@CashDrawer2Enabled", SqlDbType.Bit).Value = blnCashDrawer2Enabled
                    cm.Parameters.Add("@CashDrawer2WaitForClose", SqlDbType.Bit).Value = blnCashDrawer2WaitForClose
                    cm.Parameters.Add("@CashDrawer2OpenTimeout", SqlDbType.Int).Value = intCashDrawer2OpenTimeout
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@MICRName", SqlDbType.NVarChar).Value = strMICRName
                    cm.Parameters.Add("@MICREnabled", SqlDbType.Bit).Value = blnMICREnabled
                    cm.Parameters.Add("@MICRTimeout", SqlDbType.Float).Value = dblMICRTimeout
                    cm.Parameters.Add("@MSRName", SqlDbType.NVarChar).Value = strMSRName
                    cm.Parameters.Add("@MSREnabled", SqlDbType.Bit).Value = blnMSREnabled
                    cm.Parameters.Add("@SignatureCaptureName", SqlDbType.NVarChar).Value = strSignatureCaptureName
                    cm.Parameters.Add("@SignatureCaptureEnabled", SqlDbType.Bit).Value = blnSignatureCaptureEnabled
                    cm.Parameters.Add("@SignatureCaptureFormName", SqlDbType.NVarChar).Value = strSignatureCaptureFormName
                    cm.Parameters.Add("@TouchScreenEnabled", SqlDbType.Bit).Value = blnTouchScreenEnabled
                    cm.Parameters.Add("@KeyboardID", SqlDbType.Int).Value = intKeyboardID
                    cm.Parameters.Add("@DefaultServiceID", SqlDbType.Int).Value = intDefaultServiceID
                    cm.Parameters.Add("@PINPadEnabled", SqlDbType.Bit).Value = blnPINPadEnabled
                    cm.Parameters.Add("@PINPadName", SqlDbType.NVarChar).Value = strPINPadName
                    ' Sent as VarChar here too, matching the Function overload's binding.
                    cm.Parameters.Add("@PINPadSystem", SqlDbType.VarChar).Value = strPINPadSystem
                    cm.Parameters.Add("@TransactionHost", SqlDbType.Int).Value = intTransactionHost
                    cm.Parameters.Add("@RealTimeSigCap", SqlDbType.Bit).Value = blnRealTimeSigCap
                    cm.Parameters.Add("@Printer1GiftOptions", SqlDbType.Int).Value = intPrinter1GiftOptions
                    cm.Parameters.Add("@Printer2GiftOptions", SqlDbType.Int).Value = intPrinter2GiftOptions
                    cm.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                    ' Nothing is read back because the caller already knows the ID it supplied;
                    ' the affected-row count is discarded, and only an exception signals failure.
                    cm.ExecuteNonQuery()
                End Using
                ' Explicit close on success; on failure, End Using still releases the connection.
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Keeps a thread abort out of the wrapping below, as in the Function overload.
            Throw
        Catch ex As Exception
            ' The message prefix names Insert without saying which overload failed, so both
            ' overloads report the same text; the InnerException carries the underlying error.
            Throw New ApplicationException("clsDbRegister.Insert: Error inserting record to table ""Register"": " & ex.Message, ex)
        End Try
    End Sub

End Class
