' Writes one row into the Register table over a connection the caller supplies. Two overloads of
' Insert do this, and they share the same column list, parameter typing, 15-second timeout and
' error wrapping. The Function leaves [ID] out of the INSERT, then runs a second command on the
' same connection to read @@Identity, and returns that value as Int32. The Sub writes a
' caller-given ID into [ID] and returns nothing. Neither opens, closes or disposes the connection,
' and any failure other than a thread abort comes back as an ApplicationException with the
' original as its inner exception.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Threading
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRegister


#Region " Table ""Register"" "


    ' Official Method for Adding ONE Row to the Table, Returns NEW ID
    Friend Shared Function Insert(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal strDescription As String, ByVal blnPoleDisplayEnabled As Boolean, _
        ByVal intReceipt2ID As Int32, ByVal blnScaleEnabled As Boolean, _
        ByVal dblScaleTimeout As Double, ByVal blnScannerEnabled As Boolean, _
        ByVal intZZBatchNumber As Int32, ByVal shtNumber As Int16, _
        ByVal intCurrentBatchNumber As Int32, ByVal intReceipt1ID As Int32, _
        ByVal intPoleDisplayMessageID As Int32, ByVal strPrinter1Name As String, _
        ByVal intPrinter1Options As Int32, ByVal strPrinter2Name As String, _
        ByVal intPrinter2Options As Int32, ByVal intChannelID As Int32, _
        ByVal blnNetDisplayEnabled As Boolean, ByVal intDefaultPriceLevel As Int32, _
        ByVal strPoleDisplayName As String, ByVal strScaleName As String, _
        ByVal strScannerName As String, ByVal intPrinter1Type As Int32, _
        ByVal intPrinter2Type As Int32, ByVal strCashDrawer1Name As String, _
        ByVal blnCashDrawer1Enabled As Boolean, _
        ByVal blnCashDrawer1WaitForClose As Boolean, _
        ByVal intCashDrawer1OpenTimeout As Int32, _
        ByVal strCashDrawer2Name As String, _
        ByVal blnCashDrawer2Enabled As Boolean, _
        ByVal blnCashDrawer2WaitForClose As Boolean, _
        ByVal intCashDrawer2OpenTimeout As Int32, _
        ByVal intStoreID As Int32, ByVal strMICRName As String, _
        ByVal blnMICREnabled As Boolean, ByVal dblMICRTimeout As Double, _
        ByVal strMSRName As String, ByVal blnMSREnabled As Boolean, _
        ByVal strSignatureCaptureName As String, _
        ByVal blnSignatureCaptureEnabled As Boolean, _
        ByVal strSignatureCaptureFormName As String, _
        ByVal blnTouchScreenEnabled As Boolean, ByVal intKeyboardID As Int32, _
        ByVal intDefaultServiceID As Int32, ByVal blnPINPadEnabled As Boolean, _
        ByVal strPINPadName As String, ByVal strPINPadSystem As String, _
        ByVal intTransactionHost As Int32, ByVal blnRealTimeSigCap As Boolean, _
        ByVal intPrinter1GiftOptions As Int32, ByVal intPrinter2GiftOptions As Int32, _
        ByVal intPOSTaskpad As Int32) As Int32

        ' Columns and VALUES placeholders pair by position, so a new column needs its @name at the
        ' same place in the VALUES list and a matching Parameters.Add below. [ID] is absent here,
        ' unlike in the Sub overload, because the key is read back after the INSERT. The SQL text
        ' is a constant, so the values travel only as parameters.
        Const strSQL As String = "INSERT INTO [Register] ([Description], " & _
            "[PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
            "[ScannerEnabled], [ZZBatchNumber], [Number], [CurrentBatchNumber], " & _
            "[Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], " & _
            "[Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], " & _
            "[DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], " & _
            "[Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], " & _
            "[CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
            "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], " & _
            "[StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], " & _
            "[MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], " & _
            "[SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
            "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], " & _
            "[TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], " & _
            "[Printer2GiftOptions], [POSTaskpad]) " & _
            "VALUES (@Description, @PoleDisplayEnabled, @Receipt2ID, @ScaleEnabled, @ScaleTimeout, " & _
            "@ScannerEnabled, @ZZBatchNumber, @Number, @CurrentBatchNumber, " & _
            "@Receipt1ID, @PoleDisplayMessageID, @Printer1Name, @Printer1Options, " & _
            "@Printer2Name, @Printer2Options, @ChannelID, @NetDisplayEnabled, " & _
            "@DefaultPriceLevel, @PoleDisplayName, @ScaleName, @ScannerName, " & _
            "@Printer1Type, @Printer2Type, @CashDrawer1Name, @CashDrawer1Enabled, " & _
            "@CashDrawer1WaitForClose, @CashDrawer1OpenTimeout, @CashDrawer2Name, " & _
            "@CashDrawer2Enabled, @CashDrawer2WaitForClose, @CashDrawer2OpenTimeout, " & _
            "@StoreID, @MICRName, @MICREnabled, @MICRTimeout, @MSRName, " & _
            "@MSREnabled, @SignatureCaptureName, @SignatureCaptureEnabled, " & _
            "@SignatureCaptureFormName, @TouchScreenEnabled, @KeyboardID, " & _
            "@DefaultServiceID, @PINPadEnabled, @PINPadName, @PINPadSystem, " & _
            "@TransactionHost, @RealTimeSigCap, @Printer1GiftOptions, " & _
            "@Printer2GiftOptions, @POSTaskpad)"


        ' Both commands sit in one Try, so a failure in the INSERT or in the identity read is
        ' reported the same way. If the INSERT succeeds and the read then fails, the row stays
        ' written even though the caller receives an exception.
        Try

            ' Using disposes the command on every exit path, including exceptions. The connection
            ' passed in is not disposed and stays open for the caller.
            Using cmdCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                ' Fifteen seconds replaces the SqlCommand default of 30. A slower INSERT raises a
                ' SqlException timeout, which the Catch below wraps.
                cmdCommand.CommandTimeout = 15

                ' SqlClient binds parameters by name, so the order of these Add calls need not
                ' match the column list. NVarChar is added without a size, so the size is taken
                ' from each value's length. A Nothing string leaves Value null, which ADO.NET
                ' treats as not supplied rather than as SQL NULL, so the command fails instead of
                ' storing NULL.
                cmdCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = _
                    strDescription
                ' Bit parameters carry the Boolean directly: True is stored as 1 and False as 0.
                cmdCommand.Parameters.Add("@PoleDisplayEnabled", Data.SqlDbType.Bit).Value = _
                    blnPoleDisplayEnabled
                cmdCommand.Parameters.Add("@Receipt2ID", Data.SqlDbType.Int).Value = _
                    intReceipt2ID
                cmdCommand.Parameters.Add("@ScaleEnabled", Data.SqlDbType.Bit).Value = _
                    blnScaleEnabled
                ' Float is SQL Server's 8-byte floating type and matches the Double argument, so
                ' the timeout is stored without narrowing.
                cmdCommand.Parameters.Add("@ScaleTimeout", Data.SqlDbType.Float).Value = _
                    dblScaleTimeout
                cmdCommand.Parameters.Add("@ScannerEnabled", Data.SqlDbType.Bit).Value = _
                    blnScannerEnabled
                cmdCommand.Parameters.Add("@ZZBatchNumber", Data.SqlDbType.Int).Value = _
                    intZZBatchNumber
                ' SmallInt matches the Int16 argument, and every Int16 value from -32768 to 32767
                ' fits it, so no range check is needed before the call.
                cmdCommand.Parameters.Add("@Number", Data.SqlDbType.SmallInt).Value = _
                    shtNumber
                cmdCommand.Parameters.Add("@CurrentBatchNumber", Data.SqlDbType.Int).Value = _
                    intCurrentBatchNumber
                cmdCommand.Parameters.Add("@Receipt1ID", Data.SqlDbType.Int).Value = _
                    intReceipt1ID
                cmdCommand.Parameters.Add("@PoleDisplayMessageID", Data.SqlDbType.Int).Value = _
                    intPoleDisplayMessageID
                cmdCommand.Parameters.Add("@Printer1Name", Data.SqlDbType.NVarChar).Value = _
                    strPrinter1Name
                cmdCommand.Parameters.Add("@Printer1Options", Data.SqlDbType.Int).Value = _
                    intPrinter1Options
                cmdCommand.Parameters.Add("@Printer2Name", Data.SqlDbType.NVarChar).Value = _
                    strPrinter2Name
                cmdCommand.Parameters.Add("@Printer2Options", Data.SqlDbType.Int).Value = _
                    intPrinter2Options
                cmdCommand.Parameters.Add("@ChannelID", Data.SqlDbType.Int).Value = _
                    intChannelID
                cmdCommand.Parameters.Add("@NetDisplayEnabled", Data.SqlDbType.Bit).Value = _
                    blnNetDisplayEnabled
                cmdCommand.Parameters.Add("@DefaultPriceLevel", Data.SqlDbType.Int).Value = _
                    intDefaultPriceLevel
                cmdCommand.Parameters.Add("@PoleDisplayName", Data.SqlDbType.NVarChar).Value = _
                    strPoleDisplayName
                cmdCommand.Parameters.Add("@ScaleName", Data.SqlDbType.NVarChar).Value = _
                    strScaleName
                cmdCommand.Parameters.Add("@ScannerName", Data.SqlDbType.NVarChar).Value = _
                    strScannerName
                cmdCommand.Parameters.Add("@Printer1Type", Data.SqlDbType.Int).Value = _
                    intPrinter1Type
                cmdCommand.Parameters.Add("@Printer2Type", Data.SqlDbType.Int).Value = _
                    intPrinter2Type
                cmdCommand.Parameters.Add("@CashDrawer1Name", Data.SqlDbType.NVarChar).Value = _
                    strCashDrawer1Name
                cmdCommand.Parameters.Add("@CashDrawer1Enabled", Data.SqlDbType.Bit).Value = _
                    blnCashDrawer1Enabled
                cmdCommand.Parameters.Add("@CashDrawer1WaitForClose", Data.SqlDbType.Bit).Value = _
                    blnCashDrawer1WaitForClose
                ' The cash drawer timeouts are Int while the scale and MICR timeouts are Float,
                ' following the Int32 and Double argument types.
                cmdCommand.Parameters.Add("@CashDrawer1OpenTimeout", Data.SqlDbType.Int).Value = _
                    intCashDrawer1OpenTimeout
                cmdCommand.Parameters.Add("@CashDrawer2Name", Data.SqlDbType.NVarChar).Value = _
                    strCashDrawer2Name
                cmdCommand.Parameters.Add("@CashDrawer2Enabled", Data.SqlDbType.Bit).Value = _
                    blnCashDrawer2Enabled
                cmdCommand.Parameters.Add("@CashDrawer2WaitForClose", Data.SqlDbType.Bit).Value = _
                    blnCashDrawer2WaitForClose
                cmdCommand.Parameters.Add("@CashDrawer2OpenTimeout", Data.SqlDbType.Int).Value = _
                    intCashDrawer2OpenTimeout
                cmdCommand.Parameters.Add("@StoreID", Data.SqlDbType.Int).Value = _
                    intStoreID
                cmdCommand.Parameters.Add("@MICRName", Data.SqlDbType.NVarChar).Value = _
                    strMICRName
                cmdCommand.Parameters.Add("@MICREnabled", Data.SqlDbType.Bit).Value = _
                    blnMICREnabled
                cmdCommand.Parameters.Add("@MICRTimeout", Data.SqlDbType.Float).Value = _
                    dblMICRTimeout
                cmdCommand.Parameters.Add("@MSRName", Data.SqlDbType.NVarChar).Value = _
                    strMSRName
                cmdCommand.Parameters.Add("@MSREnabled", Data.SqlDbType.Bit).Value = _
                    blnMSREnabled
                cmdCommand.Parameters.Add("@SignatureCaptureName", Data.SqlDbType.NVarChar).Value = _
                    strSignatureCaptureName
                cmdCommand.Parameters.Add("@SignatureCaptureEnabled", Data.SqlDbType.Bit).Value = _
                    blnSignatureCaptureEnabled
                cmdCommand.Parameters.Add("@SignatureCaptureFormName", Data.SqlDbType.NVarChar).Value = _
                    strSignatureCaptureFormName
                cmdCommand.Parameters.Add("@TouchScreenEnabled", Data.SqlDbType.Bit).Value = _
                    blnTouchScreenEnabled
                cmdCommand.Parameters.Add("@KeyboardID", Data.SqlDbType.Int).Value = _
                    intKeyboardID
                cmdCommand.Parameters.Add("@DefaultServiceID", Data.SqlDbType.Int).Value = _
                    intDefaultServiceID
                cmdCommand.Parameters.Add("@PINPadEnabled", Data.SqlDbType.Bit).Value = _
                    blnPINPadEnabled
                cmdCommand.Parameters.Add("@PINPadName", Data.SqlDbType.NVarChar).Value = _
                    strPINPadName
                ' Of all the string parameters, only this one is VarChar rather than NVarChar. The
                ' text is therefore sent as non-Unicode, and characters outside the column's code
                ' page may not survive unchanged.
                cmdCommand.Parameters.Add("@PINPadSystem", Data.SqlDbType.VarChar).Value = _
                    strPINPadSystem
                cmdCommand.Parameters.Add("@TransactionHost", Data.SqlDbType.Int).Value = _
                    intTransactionHost
                cmdCommand.Parameters.Add("@RealTimeSigCap", Data.SqlDbType.Bit).Value = _
                    blnRealTimeSigCap
                cmdCommand.Parameters.Add("@Printer1GiftOptions", Data.SqlDbType.Int).Value = _
                    intPrinter1GiftOptions
                cmdCommand.Parameters.Add("@Printer2GiftOptions", Data.SqlDbType.Int).Value = _
                    intPrinter2GiftOptions
                ' This is the last of the 51 parameters. Each placeholder in strSQL needs a
                ' parameter of the same name here, or the server rejects the statement.
                cmdCommand.Parameters.Add("@POSTaskpad", Data.SqlDbType.Int).Value = _
                    intPOSTaskpad

                ' The affected-row count that ExecuteNonQuery returns is discarded. A constraint
                ' violation, such as a duplicate key or a missing required value, surfaces as a
                ' SqlException instead.
                cmdCommand.ExecuteNonQuery()
            End Using

            ' @@Identity gives the last identity value generated on this connection in any scope.
            ' It therefore has to run on the same connection straight after the INSERT, because
            ' another insert on that connection in between would change the value returned.
            Using cmdCommand As New System.Data.SqlClient.SqlCommand( _
                "SELECT @@Identity", scConnection)
                ' The identity read gets the same 15-second limit as the INSERT.
                cmdCommand.CommandTimeout = 15

                ' ExecuteScalar returns @@Identity as a Decimal, which CInt narrows to Int32, and
                ' assigning to the function name sets the return value. If no identity was
                ' produced, the result is DBNull and CInt raises InvalidCastException. A value
                ' such as 2147483648 raises OverflowException. The Catch below wraps either one.
                Insert = CInt(cmdCommand.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged. This Catch must stay ahead of the general one,
            ' which would otherwise wrap it.
            Throw
        Catch ex As Exception
            ' Every other exception becomes an ApplicationException whose message puts the method
            ' and table name before the original text, and the original stays reachable as
            ' InnerException. For example, a timeout reads as the fixed prefix followed by the
            ' SqlException's own timeout message.
            Throw New ApplicationException("clsDbRegister.Insert: " & _
                "Error inserting record to table ""Register"": " & ex.Message, ex)
        End Try

    End Function

    ' Official Method for Adding ONE Row to the Table
    Friend Shared Sub Insert(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
            ByVal strDescription As String, ByVal blnPoleDisplayEnabled As Boolean, _
            ByVal intReceipt2ID As Int32, ByVal blnScaleEnabled As Boolean, _
            ByVal dblScaleTimeout As Double, ByVal blnScannerEnabled As Boolean, _
            ByVal intZZBatchNumber As Int32, _
            ByVal intID As Int32, ByVal shtNumber As Int16, _
            ByVal intCurrentBatchNumber As Int32, ByVal intReceipt1ID As Int32, _
            ByVal intPoleDisplayMessageID As Int32, ByVal strPrinter1Name As String, _
            ByVal intPrinter1Options As Int32, ByVal strPrinter2Name As String, _
            ByVal intPrinter2Options As Int32, ByVal intChannelID As Int32, _
            ByVal blnNetDisplayEnabled As Boolean, ByVal intDefaultPriceLevel As Int32, _
            ByVal strPoleDisplayName As String, ByVal strScaleName As String, _
            ByVal strScannerName As String, ByVal intPrinter1Type As Int32, _
            ByVal intPrinter2Type As Int32, ByVal strCashDrawer1Name As String, _
            ByVal blnCashDrawer1Enabled As Boolean, _
            ByVal blnCashDrawer1WaitForClose As Boolean, _
            ByVal intCashDrawer1OpenTimeout As Int32, _
            ByVal strCashDrawer2Name As String, _
            ByVal blnCashDrawer2Enabled As Boolean, _
            ByVal blnCashDrawer2WaitForClose As Boolean, _
            ByVal intCashDrawer2OpenTimeout As Int32, _
            ByVal intStoreID As Int32, ByVal strMICRName As String, _
            ByVal blnMICREnabled As Boolean, ByVal dblMICRTimeout As Double, _
            ByVal strMSRName As String, ByVal blnMSREnabled As Boolean, _
            ByVal strSignatureCaptureName As String, _
            ByVal blnSignatureCaptureEnabled As Boolean, _
            ByVal strSignatureCaptureFormName As String, _
            ByVal blnTouchScreenEnabled As Boolean, ByVal intKeyboardID As Int32, _
            ByVal intDefaultServiceID As Int32, ByVal blnPINPadEnabled As Boolean, _
            ByVal strPINPadName As String, ByVal strPINPadSystem As String, _
            ByVal intTransactionHost As Int32, ByVal blnRealTimeSigCap As Boolean, _
            ByVal intPrinter1GiftOptions As Int32, ByVal intPrinter2GiftOptions As Int32, _
            ByVal intPOSTaskpad As Int32)

        ' This is the same statement as in the Function overload, with [ID] and @ID added right
        ' after ZZBatchNumber, so the row's key comes from the caller and nothing needs to be read
        ' back.
        Const strSQL As String = "INSERT INTO [Register] ([Description], " & _
            "[PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
            "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], " & _
            "[Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], " & _
            "[Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], " & _
            "[DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], " & _
            "[Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], " & _
            "[CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
            "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], " & _
            "[StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], " & _
            "[MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], " & _
            "[SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
            "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], " & _
            "[TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], " & _
            "[Printer2GiftOptions], [POSTaskpad]) " & _
            "VALUES (@Description, @PoleDisplayEnabled, @Receipt2ID, @ScaleEnabled, @ScaleTimeout, " & _
            "@ScannerEnabled, @ZZBatchNumber, @ID, @Number, @CurrentBatchNumber, " & _
            "@Receipt1ID, @PoleDisplayMessageID, @Printer1Name, @Printer1Options, " & _
            "@Printer2Name, @Printer2Options, @ChannelID, @NetDisplayEnabled, " & _
            "@DefaultPriceLevel, @PoleDisplayName, @ScaleName, @ScannerName, " & _
            "@Printer1Type, @Printer2Type, @CashDrawer1Name, @CashDrawer1Enabled, " & _
            "@CashDrawer1WaitForClose, @CashDrawer1OpenTimeout, @CashDrawer2Name, " & _
            "@CashDrawer2Enabled, @CashDrawer2WaitForClose, @CashDrawer2OpenTimeout, " & _
            "@StoreID, @MICRName, @MICREnabled, @MICRTimeout, @MSRName, " & _
            "@MSREnabled, @SignatureCaptureName, @SignatureCaptureEnabled, " & _
            "@SignatureCaptureFormName, @TouchScreenEnabled, @KeyboardID, " & _
            "@DefaultServiceID, @PINPadEnabled, @PINPadName, @PINPadSystem, " & _
            "@TransactionHost, @RealTimeSigCap, @Printer1GiftOptions, " & _
            "@Printer2GiftOptions, @POSTaskpad)"

        ' There is only one command here, so the Try covers just the INSERT, and a single failed
        ' INSERT statement leaves no row behind.
        Try

            ' As in the Function, the caller's connection is used and left open, and it must
            ' already be open. An unopened connection makes ExecuteNonQuery throw
            ' InvalidOperationException, which is reported through the Catch below.
            Using cmdCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                ' The two overloads set this timeout separately, so changing one does not change
                ' the other.
                cmdCommand.CommandTimeout = 15

                ' This parameter list repeats the Function's entry by entry, with the same
                ' SqlDbType for each column, so a column added to the table needs the change in
                ' both overloads.
                cmdCommand.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = _
                    strDescription
                cmdCommand.Parameters.Add("@PoleDisplayEnabled", Data.SqlDbType.Bit).Value = _
                    blnPoleDisplayEnabled
                cmdCommand.Parameters.Add("@Receipt2ID", Data.SqlDbType.Int).Value = _
                    intReceipt2ID
                cmdCommand.Parameters.Add("@ScaleEnabled", Data.SqlDbType.Bit).Value = _
                    blnScaleEnabled
                cmdCommand.Parameters.Add("@ScaleTimeout", Data.SqlDbType.Float).Value = _
                    dblScaleTimeout
                cmdCommand.Parameters.Add("@ScannerEnabled", Data.SqlDbType.Bit).Value = _
                    blnScannerEnabled
                cmdCommand.Parameters.Add("@ZZBatchNumber", Data.SqlDbType.Int).Value = _
                    intZZBatchNumber
                ' @ID is typed Int, the same type the Function reads generated keys back into. No
                ' range or uniqueness check is made on intID here, and whatever the database
                ' rejects comes back wrapped.
                cmdCommand.Parameters.Add("@ID", Data.SqlDbType.Int).Value = _
                    intID
                cmdCommand.Parameters.Add("@Number", Data.SqlDbType.SmallInt).Value = _
                    shtNumber
                cmdCommand.Parameters.Add("@CurrentBatchNumber", Data.SqlDbType.Int).Value = _
                    intCurrentBatchNumber
                cmdCommand.Parameters.Add("@Receipt1ID", Data.SqlDbType.Int).Value = _
                    intReceipt1ID
                cmdCommand.Parameters.Add("@PoleDisplayMessageID", Data.SqlDbType.Int).Value = _
                    intPoleDisplayMessageID
                cmdCommand.Parameters.Add("@Printer1Name", Data.SqlDbType.NVarChar).Value = _
                    strPrinter1Name
                cmdCommand.Parameters.Add("@Printer1Options", Data.SqlDbType.Int).Value = _
                    intPrinter1Options
                cmdCommand.Parameters.Add("@Printer2Name", Data.SqlDbType.NVarChar).Value = _
                    strPrinter2Name
                cmdCommand.Parameters.Add("@Printer2Options", Data.SqlDbType.Int).Value = _
                    intPrinter2Options
                cmdCommand.Parameters.Add("@ChannelID", Data.SqlDbType.Int).Value = _
                    intChannelID
                cmdCommand.Parameters.Add("@NetDisplayEnabled", Data.SqlDbType.Bit).Value = _
                    blnNetDisplayEnabled
                cmdCommand.Parameters.Add("@DefaultPriceLevel", Data.SqlDbType.Int).Value = _
                    intDefaultPriceLevel
                cmdCommand.Parameters.Add("@PoleDisplayName", Data.SqlDbType.NVarChar).Value = _
                    strPoleDisplayName
                cmdCommand.Parameters.Add("@ScaleName", Data.SqlDbType.NVarChar).Value = _
                    strScaleName
                cmdCommand.Parameters.Add("@ScannerName", Data.SqlDbType.NVarChar).Value = _
                    strScannerName
                cmdCommand.Parameters.Add("@Printer1Type", Data.SqlDbType.Int).Value = _
                    intPrinter1Type
                cmdCommand.Parameters.Add("@Printer2Type", Data.SqlDbType.Int).Value = _
                    intPrinter2Type
                cmdCommand.Parameters.Add("@CashDrawer1Name", Data.SqlDbType.NVarChar).Value = _
                    strCashDrawer1Name
                cmdCommand.Parameters.Add("@CashDrawer1Enabled", Data.SqlDbType.Bit).Value = _
                    blnCashDrawer1Enabled
                cmdCommand.Parameters.Add("@CashDrawer1WaitForClose", Data.SqlDbType.Bit).Value = _
                    blnCashDrawer1WaitForClose
                cmdCommand.Parameters.Add("@CashDrawer1OpenTimeout", Data.SqlDbType.Int).Value = _
                    intCashDrawer1OpenTimeout
                cmdCommand.Parameters.Add("@CashDrawer2Name", Data.SqlDbType.NVarChar).Value = _
                    strCashDrawer2Name
                cmdCommand.Parameters.Add("@CashDrawer2Enabled", Data.SqlDbType.Bit).Value = _
                    blnCashDrawer2Enabled
                cmdCommand.Parameters.Add("@CashDrawer2WaitForClose", Data.SqlDbType.Bit).Value = _
                    blnCashDrawer2WaitForClose
                cmdCommand.Parameters.Add("@CashDrawer2OpenTimeout", Data.SqlDbType.Int).Value = _
                    intCashDrawer2OpenTimeout
                cmdCommand.Parameters.Add("@StoreID", Data.SqlDbType.Int).Value = _
                    intStoreID
                cmdCommand.Parameters.Add("@MICRName", Data.SqlDbType.NVarChar).Value = _
                    strMICRName
                cmdCommand.Parameters.Add("@MICREnabled", Data.SqlDbType.Bit).Value = _
                    blnMICREnabled
                cmdCommand.Parameters.Add("@MICRTimeout", Data.SqlDbType.Float).Value = _
                    dblMICRTimeout
                cmdCommand.Parameters.Add("@MSRName", Data.SqlDbType.NVarChar).Value = _
                    strMSRName
                cmdCommand.Parameters.Add("@MSREnabled", Data.SqlDbType.Bit).Value = _
                    blnMSREnabled
                cmdCommand.Parameters.Add("@SignatureCaptureName", Data.SqlDbType.NVarChar).Value = _
                    strSignatureCaptureName
                cmdCommand.Parameters.Add("@SignatureCaptureEnabled", Data.SqlDbType.Bit).Value = _
                    blnSignatureCaptureEnabled
                cmdCommand.Parameters.Add("@SignatureCaptureFormName", Data.SqlDbType.NVarChar).Value = _
                    strSignatureCaptureFormName
                cmdCommand.Parameters.Add("@TouchScreenEnabled", Data.SqlDbType.Bit).Value = _
                    blnTouchScreenEnabled
                cmdCommand.Parameters.Add("@KeyboardID", Data.SqlDbType.Int).Value = _
                    intKeyboardID
                cmdCommand.Parameters.Add("@DefaultServiceID", Data.SqlDbType.Int).Value = _
                    intDefaultServiceID
                cmdCommand.Parameters.Add("@PINPadEnabled", Data.SqlDbType.Bit).Value = _
                    blnPINPadEnabled
                cmdCommand.Parameters.Add("@PINPadName", Data.SqlDbType.NVarChar).Value = _
                    strPINPadName
                ' This is VarChar again, as in the Function overload, so both overloads send this
                ' value the same non-Unicode way.
                cmdCommand.Parameters.Add("@PINPadSystem", Data.SqlDbType.VarChar).Value = _
                    strPINPadSystem
                cmdCommand.Parameters.Add("@TransactionHost", Data.SqlDbType.Int).Value = _
                    intTransactionHost
                cmdCommand.Parameters.Add("@RealTimeSigCap", Data.SqlDbType.Bit).Value = _
                    blnRealTimeSigCap
                cmdCommand.Parameters.Add("@Printer1GiftOptions", Data.SqlDbType.Int).Value = _
                    intPrinter1GiftOptions
                cmdCommand.Parameters.Add("@Printer2GiftOptions", Data.SqlDbType.Int).Value = _
                    intPrinter2GiftOptions
                cmdCommand.Parameters.Add("@POSTaskpad", Data.SqlDbType.Int).Value = _
                    intPOSTaskpad

                ' No identity read follows: with the key already supplied, the Sub ends after the
                ' INSERT, and the affected-row count is discarded.
                cmdCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts are rethrown here just as in the Function, ahead of the general Catch.
            Throw
        Catch ex As Exception
            ' The message prefix is identical to the Function's, so the text alone does not tell
            ' which overload failed. The stack trace of the wrapped exception does.
            Throw New ApplicationException("clsDbRegister.Insert: " & _
                "Error inserting record to table ""Register"": " & ex.Message, ex)
        End Try

    End Sub


#End Region
#Region " Other "

#End Region

End Class
