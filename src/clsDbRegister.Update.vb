' Updates a single row of the Register table, chosen by its ID, through four Update overloads that
' share one error-handling pattern. Two overloads write every listed column from typed arguments.
' The other two write only the columns named by caller-supplied SqlParameter objects, building the
' SET list from their names. In each pair, one overload opens and closes its own connection from
' Settings.RmsConnectionString, and the other runs on a connection the caller passes in and must
' already have opened. All four run one non-query command with a 15-second timeout and wrap any
' failure other than a thread abort in an ApplicationException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRegister

    ' INSERT, UPDATE and DELETE sub/functions

#Region "Recordset Update Functions"

    ''' <summary>
    ''' Overwrites every column in the SET list for the row whose ID is intID, so a caller changing
    ''' one field must still pass the current values of all the others or they are replaced. The
    ''' argument order does not follow the column order in the statement, and many neighbouring
    ''' arguments share a type, so a swapped pair still compiles and writes values into the wrong
    ''' columns.
    ''' </summary>
    Friend Shared Sub Update(ByVal strDescription As String, _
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
        ' Opening the connection sits inside the Try as well, so connection failures and SQL
        ' failures reach the same wrapping handler below.
        Try

            ' Create SQL, including fields to be updated
            Const cstrSql As String = "UPDATE [Register] " & _
               "SET [Description] = @Description, " & _
               "[PoleDisplayEnabled] = @PoleDisplayEnabled, " & _
               "[Receipt2ID] = @Receipt2ID, " & _
               "[ScaleEnabled] = @ScaleEnabled, " & _
               "[ScaleTimeout] = @ScaleTimeout, " & _
               "[ScannerEnabled] = @ScannerEnabled, " & _
               "[ZZBatchNumber] = @ZZBatchNumber, " & _
               "[Number] = @Number, " & _
               "[CurrentBatchNumber] = @CurrentBatchNumber, " & _
               "[Receipt1ID] = @Receipt1ID, " & _
               "[PoleDisplayMessageID] = @PoleDisplayMessageID, " & _
               "[Printer1Name] = @Printer1Name, " & _
               "[Printer1Options] = @Printer1Options, " & _
               "[Printer2Name] = @Printer2Name, " & _
               "[Printer2Options] = @Printer2Options, " & _
               "[ChannelID] = @ChannelID, " & _
               "[NetDisplayEnabled] = @NetDisplayEnabled, " & _
               "[DefaultPriceLevel] = @DefaultPriceLevel, " & _
               "[PoleDisplayName] = @PoleDisplayName, " & _
               "[ScaleName] = @ScaleName, " & _
               "[ScannerName] = @ScannerName, " & _
               "[Printer1Type] = @Printer1Type, " & _
               "[Printer2Type] = @Printer2Type, " & _
               "[CashDrawer1Name] = @CashDrawer1Name, " & _
               "[CashDrawer1Enabled] = @CashDrawer1Enabled, " & _
               "[CashDrawer1WaitForClose] = @CashDrawer1WaitForClose, " & _
               "[CashDrawer1OpenTimeout] = @CashDrawer1OpenTimeout, " & _
               "[CashDrawer2Name] = @CashDrawer2Name, " & _
               "[CashDrawer2Enabled] = @CashDrawer2Enabled, " & _
               "[CashDrawer2WaitForClose] = @CashDrawer2WaitForClose, " & _
               "[CashDrawer2OpenTimeout] = @CashDrawer2OpenTimeout, " & _
               "[StoreID] = @StoreID, " & _
               "[MICRName] = @MICRName, " & _
               "[MICREnabled] = @MICREnabled, " & _
               "[MICRTimeout] = @MICRTimeout, " & _
               "[MSRName] = @MSRName, " & _
               "[MSREnabled] = @MSREnabled, " & _
               "[SignatureCaptureName] = @SignatureCaptureName, " & _
               "[SignatureCaptureEnabled] = @SignatureCaptureEnabled, " & _
               "[SignatureCaptureFormName] = @SignatureCaptureFormName, " & _
               "[TouchScreenEnabled] = @TouchScreenEnabled, " & _
               "[KeyboardID] = @KeyboardID, " & _
               "[DefaultServiceID] = @DefaultServiceID, " & _
               "[PINPadEnabled] = @PINPadEnabled, " & _
               "[PINPadName] = @PINPadName, " & _
               "[PINPadSystem] = @PINPadSystem, " & _
               "[TransactionHost] = @TransactionHost, " & _
               "[RealTimeSigCap] = @RealTimeSigCap, " & _
               "[Printer1GiftOptions] = @Printer1GiftOptions, " & _
               "[Printer2GiftOptions] = @Printer2GiftOptions, " & _
               "[POSTaskpad] = @POSTaskpad " & _
               "WHERE [ID] = @ID"

            ' A connection is created for each call from the configured connection string. Using
            ' disposes it even if opening or execution throws, so no connection outlives this
            ' method.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                ' The connection must be open before ExecuteNonQuery can run; a failure to open is
                ' reported through the same wrapped exception as a failed update.
                scConnection.Open()
                Using scCommand As New SqlCommand(cstrSql, scConnection)

                    ' The timeout is in seconds. After 15 seconds the command is abandoned, and
                    ' the resulting SqlException is wrapped by the handler below.
                    scCommand.CommandTimeout = 15

                    ' Add parameters and values
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' Parameters are matched by name, so adding @ID first while it appears last in
                    ' the statement is fine. String values go out as NVarChar with no size,
                    ' letting the provider take the length from the value. A Nothing string is
                    ' passed on as is, with no conversion to DBNull here.
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@PoleDisplayEnabled", SqlDbType.Bit).Value = blnPoleDisplayEnabled
                    scCommand.Parameters.Add("@Receipt2ID", SqlDbType.Int).Value = intReceipt2ID
                    scCommand.Parameters.Add("@ScaleEnabled", SqlDbType.Bit).Value = blnScaleEnabled
                    ' Double timeouts are sent as SQL float, which holds a .NET Double without
                    ' loss; the cash drawer timeouts further down are integers and use Int
                    ' instead.
                    scCommand.Parameters.Add("@ScaleTimeout", SqlDbType.Float).Value = dblScaleTimeout
                    scCommand.Parameters.Add("@ScannerEnabled", SqlDbType.Bit).Value = blnScannerEnabled
                    scCommand.Parameters.Add("@ZZBatchNumber", SqlDbType.Int).Value = intZZBatchNumber
                    ' The register number is an Int16 mapped to SmallInt, so the argument type
                    ' already limits it to -32768 through 32767 before it reaches the server.
                    scCommand.Parameters.Add("@Number", SqlDbType.SmallInt).Value = shtNumber
                    scCommand.Parameters.Add("@CurrentBatchNumber", SqlDbType.Int).Value = intCurrentBatchNumber
                    scCommand.Parameters.Add("@Receipt1ID", SqlDbType.Int).Value = intReceipt1ID
                    scCommand.Parameters.Add("@PoleDisplayMessageID", SqlDbType.Int).Value = intPoleDisplayMessageID
                    scCommand.Parameters.Add("@Printer1Name", SqlDbType.NVarChar).Value = strPrinter1Name
                    scCommand.Parameters.Add("@Printer1Options", SqlDbType.Int).Value = intPrinter1Options
                    scCommand.Parameters.Add("@Printer2Name", SqlDbType.NVarChar).Value = strPrinter2Name
                    scCommand.Parameters.Add("@Printer2Options", SqlDbType.Int).Value = intPrinter2Options
                    scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
                    scCommand.Parameters.Add("@NetDisplayEnabled", SqlDbType.Bit).Value = blnNetDisplayEnabled
                    scCommand.Parameters.Add("@DefaultPriceLevel", SqlDbType.Int).Value = intDefaultPriceLevel
                    scCommand.Parameters.Add("@PoleDisplayName", SqlDbType.NVarChar).Value = strPoleDisplayName
                    scCommand.Parameters.Add("@ScaleName", SqlDbType.NVarChar).Value = strScaleName
                    scCommand.Parameters.Add("@ScannerName", SqlDbType.NVarChar).Value = strScannerName
                    scCommand.Parameters.Add("@Printer1Type", SqlDbType.Int).Value = intPrinter1Type
                    scCommand.Parameters.Add("@Printer2Type", SqlDbType.Int).Value = intPrinter2Type
                    scCommand.Parameters.Add("@CashDrawer1Name", SqlDbType.NVarChar).Value = strCashDrawer1Name
                    scCommand.Parameters.Add("@CashDrawer1Enabled", SqlDbType.Bit).Value = blnCashDrawer1Enabled
                    scCommand.Parameters.Add("@CashDrawer1WaitForClose", SqlDbType.Bit).Value = blnCashDrawer1WaitForClose
                    scCommand.Parameters.Add("@CashDrawer1OpenTimeout", SqlDbType.Int).Value = intCashDrawer1OpenTimeout
                    scCommand.Parameters.Add("@CashDrawer2Name", SqlDbType.NVarChar).Value = strCashDrawer2Name
                    scCommand.Parameters.Add("@CashDrawer2Enabled", SqlDbType.Bit).Value = blnCashDrawer2Enabled
                    scCommand.Parameters.Add("@CashDrawer2WaitForClose", SqlDbType.Bit).Value = blnCashDrawer2WaitForClose
                    scCommand.Parameters.Add("@CashDrawer2OpenTimeout", SqlDbType.Int).Value = intCashDrawer2OpenTimeout
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@MICRName", SqlDbType.NVarChar).Value = strMICRName
                    scCommand.Parameters.Add("@MICREnabled", SqlDbType.Bit).Value = blnMICREnabled
                    scCommand.Parameters.Add("@MICRTimeout", SqlDbType.Float).Value = dblMICRTimeout
                    scCommand.Parameters.Add("@MSRName", SqlDbType.NVarChar).Value = strMSRName
                    scCommand.Parameters.Add("@MSREnabled", SqlDbType.Bit).Value = blnMSREnabled
                    scCommand.Parameters.Add("@SignatureCaptureName", SqlDbType.NVarChar).Value = strSignatureCaptureName
                    scCommand.Parameters.Add("@SignatureCaptureEnabled", SqlDbType.Bit).Value = blnSignatureCaptureEnabled
                    scCommand.Parameters.Add("@SignatureCaptureFormName", SqlDbType.NVarChar).Value = strSignatureCaptureFormName
                    scCommand.Parameters.Add("@TouchScreenEnabled", SqlDbType.Bit).Value = blnTouchScreenEnabled
                    scCommand.Parameters.Add("@KeyboardID", SqlDbType.Int).Value = intKeyboardID
                    scCommand.Parameters.Add("@DefaultServiceID", SqlDbType.Int).Value = intDefaultServiceID
                    scCommand.Parameters.Add("@PINPadEnabled", SqlDbType.Bit).Value = blnPINPadEnabled
                    scCommand.Parameters.Add("@PINPadName", SqlDbType.NVarChar).Value = strPINPadName
                    ' Unlike the other text fields, PINPadSystem is sent as VarChar, a non-Unicode
                    ' type, so its characters are converted to the non-Unicode code page.
                    scCommand.Parameters.Add("@PINPadSystem", SqlDbType.VarChar).Value = strPINPadSystem
                    scCommand.Parameters.Add("@TransactionHost", SqlDbType.Int).Value = intTransactionHost
                    scCommand.Parameters.Add("@RealTimeSigCap", SqlDbType.Bit).Value = blnRealTimeSigCap
                    scCommand.Parameters.Add("@Printer1GiftOptions", SqlDbType.Int).Value = intPrinter1GiftOptions
                    scCommand.Parameters.Add("@Printer2GiftOptions", SqlDbType.Int).Value = intPrinter2GiftOptions
                    scCommand.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                    ' The affected-row count returned here is ignored, so an intID with no
                    ' matching row completes without error and changes nothing.
                    scCommand.ExecuteNonQuery()

                End Using
                ' Closing here releases the connection before the Using ends; if anything above
                ' throws, the Using block's disposal closes it instead.
                scConnection.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A thread abort is rethrown unchanged rather than wrapped, so code watching for
            ' ThreadAbortException still sees that type with its original stack.
            Throw

        Catch exError As Exception

            ' Every other failure, whether from opening, a timeout or a server-side constraint,
            ' becomes an ApplicationException. Its message starts with this method's name and the
            ' table, and the original exception is kept as InnerException for the details.
            Throw New ApplicationException("clsDbRegister.Update: Error updating record in table ""Register"": " & exError.Message, exError)

        End Try

    End Sub

    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Try

            ' E.g. Parameters.Add(New SqlParameter("@UserName", strUserName))
            ' The function builds SET update statement from supplied parameters

            Dim lstFieldList As New List(Of String)
            ' Builds one assignment per parameter, in the order given. With no parameters the list
            ' stays empty and the statement reads SET followed directly by WHERE. The server
            ' rejects that statement, and the rejection surfaces as the wrapped exception below.
            For Each pParam As SqlParameter In aspParams
                ' Names without @ are refused before any connection is opened. Because this throw
                ' is inside the Try, the caller receives it wrapped, with the outer prefix before
                ' this message and this exception as InnerException.
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                ' Strips leading @ characters to get the column name, so @Description gives
                ' [Description] = @Description. TrimStart removes every leading @, so @@X would
                ' give [X] = @@X. The name enters the statement text verbatim inside brackets, so
                ' it must match an existing Register column or the server reports an invalid
                ' column name.
                lstFieldList.Add("[" & pParam.ParameterName.TrimStart("@"c) & "] = " & pParam.ParameterName)
            Next

            ' With the two parameters @Description and @ScaleEnabled, this yields UPDATE
            ' [Register] SET [Description] = @Description, [ScaleEnabled] = @ScaleEnabled WHERE
            ' [ID] = @ID.
            Dim strSql As String = "UPDATE [Register] SET " & String.Join(", ", lstFieldList.ToArray) & " WHERE [ID] = @ID"

            ' Like the full overload, this opens its own connection for each call and relies on
            ' Using to dispose it on every path.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)

                    scCommand.CommandTimeout = 15

                    ' Add parameters and values
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are attached as they are, so their types,
                    ' sizes and values are whatever the caller set. Passing a parameter named @ID
                    ' as well would duplicate the one added above for the WHERE clause and would
                    ' also put [ID] into the SET list.
                    scCommand.Parameters.AddRange(aspParams)

                    ' As in the full overload, the affected-row count is discarded, so a missing
                    ' ID goes unnoticed.
                    scCommand.ExecuteNonQuery()

                End Using
                ' Closes before disposal; if an exception skips this line, the Using disposes the
                ' connection instead.
                scConnection.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' Thread aborts pass through unwrapped, the same as in the other overloads.
            Throw

        Catch exError As Exception

            ' Wraps every other failure, including the missing-@ error above and any bad column
            ' name, with the method name and table in the message and the original as
            ' InnerException.
            Throw New ApplicationException("clsDbRegister.Update: Error updating record in table ""Register"": " & exError.Message, exError)

        End Try
    End Sub

    ''' <summary>
    ''' Performs the same full-row update as the first overload, but on a connection the caller
    ''' supplies. It neither opens nor closes scConnection, so the caller must pass an open
    ''' connection and stays responsible for closing it. Several updates can then share one
    ''' connection.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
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
        ' The Try covers only building and running the command. A connection that is not open
        ' fails at execution and is reported through the same wrapper.
        Try

            ' Create SQL, including fields to be updated
            Const cstrSql As String = "UPDATE [Register] " & _
               "SET [Description] = @Description, " & _
               "[PoleDisplayEnabled] = @PoleDisplayEnabled, " & _
               "[Receipt2ID] = @Receipt2ID, " & _
               "[ScaleEnabled] = @ScaleEnabled, " & _
               "[ScaleTimeout] = @ScaleTimeout, " & _
               "[ScannerEnabled] = @ScannerEnabled, " & _
               "[ZZBatchNumber] = @ZZBatchNumber, " & _
               "[Number] = @Number, " & _
               "[CurrentBatchNumber] = @CurrentBatchNumber, " & _
               "[Receipt1ID] = @Receipt1ID, " & _
               "[PoleDisplayMessageID] = @PoleDisplayMessageID, " & _
               "[Printer1Name] = @Printer1Name, " & _
               "[Printer1Options] = @Printer1Options, " & _
               "[Printer2Name] = @Printer2Name, " & _
               "[Printer2Options] = @Printer2Options, " & _
               "[ChannelID] = @ChannelID, " & _
               "[NetDisplayEnabled] = @NetDisplayEnabled, " & _
               "[DefaultPriceLevel] = @DefaultPriceLevel, " & _
               "[PoleDisplayName] = @PoleDisplayName, " & _
               "[ScaleName] = @ScaleName, " & _
               "[ScannerName] = @ScannerName, " & _
               "[Printer1Type] = @Printer1Type, " & _
               "[Printer2Type] = @Printer2Type, " & _
               "[CashDrawer1Name] = @CashDrawer1Name, " & _
               "[CashDrawer1Enabled] = @CashDrawer1Enabled, " & _
               "[CashDrawer1WaitForClose] = @CashDrawer1WaitForClose, " & _
               "[CashDrawer1OpenTimeout] = @CashDrawer1OpenTimeout, " & _
               "[CashDrawer2Name] = @CashDrawer2Name, " & _
               "[CashDrawer2Enabled] = @CashDrawer2Enabled, " & _
               "[CashDrawer2WaitForClose] = @CashDrawer2WaitForClose, " & _
               "[CashDrawer2OpenTimeout] = @CashDrawer2OpenTimeout, " & _
               "[StoreID] = @StoreID, " & _
               "[MICRName] = @MICRName, " & _
               "[MICREnabled] = @MICREnabled, " & _
               "[MICRTimeout] = @MICRTimeout, " & _
               "[MSRName] = @MSRName, " & _
               "[MSREnabled] = @MSREnabled, " & _
               "[SignatureCaptureName] = @SignatureCaptureName, " & _
               "[SignatureCaptureEnabled] = @SignatureCaptureEnabled, " & _
               "[SignatureCaptureFormName] = @SignatureCaptureFormName, " & _
               "[TouchScreenEnabled] = @TouchScreenEnabled, " & _
               "[KeyboardID] = @KeyboardID, " & _
               "[DefaultServiceID] = @DefaultServiceID, " & _
               "[PINPadEnabled] = @PINPadEnabled, " & _
               "[PINPadName] = @PINPadName, " & _
               "[PINPadSystem] = @PINPadSystem, " & _
               "[TransactionHost] = @TransactionHost, " & _
               "[RealTimeSigCap] = @RealTimeSigCap, " & _
               "[Printer1GiftOptions] = @Printer1GiftOptions, " & _
               "[Printer2GiftOptions] = @Printer2GiftOptions, " & _
               "[POSTaskpad] = @POSTaskpad " & _
               "WHERE [ID] = @ID"

            ' This Using disposes only the command; the connection passed in is left open for the
            ' caller.
            Using scCommand As New SqlCommand(cstrSql, scConnection)

                scCommand.CommandTimeout = 15

                ' Add parameters and values
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@PoleDisplayEnabled", SqlDbType.Bit).Value = blnPoleDisplayEnabled
                scCommand.Parameters.Add("@Receipt2ID", SqlDbType.Int).Value = intReceipt2ID
                scCommand.Parameters.Add("@ScaleEnabled", SqlDbType.Bit).Value = blnScaleEnabled
                scCommand.Parameters.Add("@ScaleTimeout", SqlDbType.Float).Value = dblScaleTimeout
                scCommand.Parameters.Add("@ScannerEnabled", SqlDbType.Bit).Value = blnScannerEnabled
                scCommand.Parameters.Add("@ZZBatchNumber", SqlDbType.Int).Value = intZZBatchNumber
                scCommand.Parameters.Add("@Number", SqlDbType.SmallInt).Value = shtNumber
                scCommand.Parameters.Add("@CurrentBatchNumber", SqlDbType.Int).Value = intCurrentBatchNumber
                scCommand.Parameters.Add("@Receipt1ID", SqlDbType.Int).Value = intReceipt1ID
                scCommand.Parameters.Add("@PoleDisplayMessageID", SqlDbType.Int).Value = intPoleDisplayMessageID
                scCommand.Parameters.Add("@Printer1Name", SqlDbType.NVarChar).Value = strPrinter1Name
                scCommand.Parameters.Add("@Printer1Options", SqlDbType.Int).Value = intPrinter1Options
                scCommand.Parameters.Add("@Printer2Name", SqlDbType.NVarChar).Value = strPrinter2Name
                scCommand.Parameters.Add("@Printer2Options", SqlDbType.Int).Value = intPrinter2Options
                scCommand.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
                scCommand.Parameters.Add("@NetDisplayEnabled", SqlDbType.Bit).Value = blnNetDisplayEnabled
                scCommand.Parameters.Add("@DefaultPriceLevel", SqlDbType.Int).Value = intDefaultPriceLevel
                scCommand.Parameters.Add("@PoleDisplayName", SqlDbType.NVarChar).Value = strPoleDisplayName
                scCommand.Parameters.Add("@ScaleName", SqlDbType.NVarChar).Value = strScaleName
                scCommand.Parameters.Add("@ScannerName", SqlDbType.NVarChar).Value = strScannerName
                scCommand.Parameters.Add("@Printer1Type", SqlDbType.Int).Value = intPrinter1Type
                scCommand.Parameters.Add("@Printer2Type", SqlDbType.Int).Value = intPrinter2Type
                scCommand.Parameters.Add("@CashDrawer1Name", SqlDbType.NVarChar).Value = strCashDrawer1Name
                scCommand.Parameters.Add("@CashDrawer1Enabled", SqlDbType.Bit).Value = blnCashDrawer1Enabled
                scCommand.Parameters.Add("@CashDrawer1WaitForClose", SqlDbType.Bit).Value = blnCashDrawer1WaitForClose
                scCommand.Parameters.Add("@CashDrawer1OpenTimeout", SqlDbType.Int).Value = intCashDrawer1OpenTimeout
                scCommand.Parameters.Add("@CashDrawer2Name", SqlDbType.NVarChar).Value = strCashDrawer2Name
                scCommand.Parameters.Add("@CashDrawer2Enabled", SqlDbType.Bit).Value = blnCashDrawer2Enabled
                scCommand.Parameters.Add("@CashDrawer2WaitForClose", SqlDbType.Bit).Value = blnCashDrawer2WaitForClose
                scCommand.Parameters.Add("@CashDrawer2OpenTimeout", SqlDbType.Int).Value = intCashDrawer2OpenTimeout
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@MICRName", SqlDbType.NVarChar).Value = strMICRName
                scCommand.Parameters.Add("@MICREnabled", SqlDbType.Bit).Value = blnMICREnabled
                scCommand.Parameters.Add("@MICRTimeout", SqlDbType.Float).Value = dblMICRTimeout
                scCommand.Parameters.Add("@MSRName", SqlDbType.NVarChar).Value = strMSRName
                scCommand.Parameters.Add("@MSREnabled", SqlDbType.Bit).Value = blnMSREnabled
                scCommand.Parameters.Add("@SignatureCaptureName", SqlDbType.NVarChar).Value = strSignatureCaptureName
                scCommand.Parameters.Add("@SignatureCaptureEnabled", SqlDbType.Bit).Value = blnSignatureCaptureEnabled
                scCommand.Parameters.Add("@SignatureCaptureFormName", SqlDbType.NVarChar).Value = strSignatureCaptureFormName
                scCommand.Parameters.Add("@TouchScreenEnabled", SqlDbType.Bit).Value = blnTouchScreenEnabled
                scCommand.Parameters.Add("@KeyboardID", SqlDbType.Int).Value = intKeyboardID
                scCommand.Parameters.Add("@DefaultServiceID", SqlDbType.Int).Value = intDefaultServiceID
                scCommand.Parameters.Add("@PINPadEnabled", SqlDbType.Bit).Value = blnPINPadEnabled
                scCommand.Parameters.Add("@PINPadName", SqlDbType.NVarChar).Value = strPINPadName
                scCommand.Parameters.Add("@PINPadSystem", SqlDbType.VarChar).Value = strPINPadSystem
                scCommand.Parameters.Add("@TransactionHost", SqlDbType.Int).Value = intTransactionHost
                scCommand.Parameters.Add("@RealTimeSigCap", SqlDbType.Bit).Value = blnRealTimeSigCap
                scCommand.Parameters.Add("@Printer1GiftOptions", SqlDbType.Int).Value = intPrinter1GiftOptions
                scCommand.Parameters.Add("@Printer2GiftOptions", SqlDbType.Int).Value = intPrinter2GiftOptions
                scCommand.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad

                ' Runs on the caller's connection and ignores the row count, so an unknown intID
                ' changes nothing and raises no error.
                scCommand.ExecuteNonQuery()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' Thread aborts are rethrown as they are, keeping their type for callers.
            Throw

        Catch exError As Exception

            ' Any other failure is wrapped with the same prefix as the other overloads, so callers
            ' cannot tell from the message which overload failed.
            Throw New ApplicationException("clsDbRegister.Update: Error updating record in table ""Register"": " & exError.Message, exError)

        End Try

    End Sub

    ''' <summary>
    ''' Updates only the named columns, using a caller-supplied connection that is already open. The
    ''' SET list is built exactly as in the other ParamArray overload, and the connection is left
    ''' open afterwards.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Try

            ' E.g. Parameters.Add(New SqlParameter("@UserName", strUserName))
            ' The function builds SET update statement from supplied parameters

            Dim lstFieldList As New List(Of String)
            ' Builds one assignment per parameter, in the given order; an empty ParamArray
            ' produces a statement the server rejects.
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                ' For example, @PINPadName becomes [PINPadName] = @PINPadName, and the bracketed
                ' name must be an existing column.
                lstFieldList.Add("[" & pParam.ParameterName.TrimStart("@"c) & "] = " & pParam.ParameterName)
            Next

            ' The WHERE clause always uses @ID, which is added separately below, so callers must
            ' not include their own @ID.
            Dim strSql As String = "UPDATE [Register] SET " & String.Join(", ", lstFieldList.ToArray) & " WHERE [ID] = @ID"

            ' Disposes only the command; scConnection stays open for the caller to use further.
            Using scCommand As New SqlCommand(strSql, scConnection)

                scCommand.CommandTimeout = 15

                ' Add parameters and values
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Adds the caller's own parameter objects after @ID, using their declared types
                ' unchanged.
                scCommand.Parameters.AddRange(aspParams)

                ' The affected-row count is discarded here too, so a missing row is not reported.
                scCommand.ExecuteNonQuery()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' Rethrows thread aborts without wrapping, matching the other overloads.
            Throw

        Catch exError As Exception

            ' Wraps the missing-@ error, SQL errors and connection-state errors alike, keeping the
            ' original exception as InnerException.
            Throw New ApplicationException("clsDbRegister.Update: Error updating record in table ""Register"": " & exError.Message, exError)

        End Try

    End Sub


#End Region

End Class
