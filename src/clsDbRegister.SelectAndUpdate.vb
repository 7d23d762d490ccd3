' Reads and writes rows of the SQL Server table Register through ADO.NET. The update routines run
' on a connection and transaction that the caller supplies, so they neither open, commit nor close
' anything. The read routines each open their own connection from
' modDeclarations.Settings.RmsConnectionString, fill a clsDtRegister and return only its first
' row, or Nothing when no row comes back. The flexible update and the filtered reads build their
' SQL text from the names of SqlParameter objects the caller makes, so each name must start with
' "@" and, after that sign, be a column of Register. Every routine uses a 15-second command
' timeout, lets ThreadAbortException pass unchanged and wraps any other failure in an
' ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbRegister

#Region " Update "

    ''' <summary>
    ''' Updates a specified record in table Register.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection object (must have valid connection string)</param>
    ''' <param name="stTransaction">SqlTransaction object (created from SqlConnection)</param>
    ''' <param name="intID">Unique identifier for row to be updated.</param>
    ''' <param name="aspParams">Array of SqlParamters for UPDATE SQL command.</param>
    ''' <remarks>This method is suitable for updating by a dynamic array of UpdateParamters</remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' Collects one "[Column] = @Column" fragment per caller parameter; joined with commas,
        ' these become the SET list.
        Dim astrParameters As New List(Of String)

        Try

            ' Every supplied parameter is assigned, so at least one is needed for the SET list to
            ' hold anything; the row to change is chosen only by intID, never by this array.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The '@' check protects the name-to-column mapping below; because it is raised
                ' inside the Try, the caller receives it wrapped a second time by the general
                ' handler.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The column name is the parameter name with its leading '@' removed, so
                ' "@ScaleTimeout" yields "[ScaleTimeout] = @ScaleTimeout"; the brackets quote the
                ' column name in the SQL text.
                astrParameters.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With parameters @Description and @ScaleEnabled the text becomes "UPDATE [Register]
            ' SET [Description] = @Description, [ScaleEnabled] = @ScaleEnabled WHERE [ID] = @ID".
            Dim strSQL As String = "UPDATE [Register] SET " & String.Join(", ", astrParameters.ToArray) & " WHERE [ID] = @ID"

            ' The command is enlisted in stTransaction, which must belong to scConnection, and the
            ' connection must already be open for ExecuteNonQuery to run.
            Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Number of seconds before the command is abandoned with a timeout error, which
                ' the general handler then wraps.
                cmdToExecute.CommandTimeout = 15
                ' The routine adds @ID itself, so aspParams should not hold a parameter of that
                ' name as well.
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange attaches the caller's own objects; an SqlParameter can sit in only one
                ' parameter collection at a time, so callers pass fresh instances rather than ones
                ' already attached to another command.
                cmdToExecute.Parameters.AddRange(aspParams)
                ' The affected row count is ignored, so an intID that matches no row finishes
                ' without any error.
                cmdToExecute.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException

            ' Re-thrown as it is, so a thread abort is not turned into an ApplicationException by
            ' the handler below.
            Throw

        Catch ex As Exception

            ' Every other failure, such as a bad parameter name, a timeout or an SQL error, is
            ' wrapped with the method name, and the inner exception keeps the original stack.
            Throw New ApplicationException("clsDbRegister.Update: Error updating record in table ""Register"": " & ex.Message, ex)

        End Try

    End Sub
    ''' <summary>
    ''' Updates a specified record in table Register.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection object (must have valid connection string)</param>
    ''' <param name="stTransaction">SqlTransaction object (created from SqlConnection)</param>
    Friend Shared Sub Update _
    (ByVal scConnection As SqlClient.SqlConnection _
    , ByVal stTransaction As SqlClient.SqlTransaction _
    , ByVal strDescription As String _
    , ByVal blnPoleDisplayEnabled As Boolean _
    , ByVal intReceipt2ID As Integer _
    , ByVal blnScaleEnabled As Boolean _
    , ByVal dblScaleTimeout As Double _
    , ByVal blnScannerEnabled As Boolean _
    , ByVal intZZBatchNumber As Integer _
    , ByVal intID As Integer _
    , ByVal shtNumber As Short _
    , ByVal intCurrentBatchNumber As Integer _
    , ByVal intReceipt1ID As Integer _
    , ByVal intPoleDisplayMessageID As Integer _
    , ByVal strPrinter1Name As String _
    , ByVal intPrinter1Options As Integer _
    , ByVal strPrinter2Name As String _
    , ByVal intPrinter2Options As Integer _
    , ByVal intChannelID As Integer _
    , ByVal blnNetDisplayEnabled As Boolean _
    , ByVal intDefaultPriceLevel As Integer _
    , ByVal strPoleDisplayName As String _
    , ByVal strScaleName As String _
    , ByVal strScannerName As String _
    , ByVal intPrinter1Type As Integer _
    , ByVal intPrinter2Type As Integer _
    , ByVal strCashDrawer1Name As String _
    , ByVal blnCashDrawer1Enabled As Boolean _
    , ByVal blnCashDrawer1WaitForClose As Boolean _
    , ByVal intCashDrawer1OpenTimeout As Integer _
    , ByVal strCashDrawer2Name As String _
    , ByVal blnCashDrawer2Enabled As Boolean _
    , ByVal blnCashDrawer2WaitForClose As Boolean _
    , ByVal intCashDrawer2OpenTimeout As Integer _
    , ByVal intStoreID As Integer _
    , ByVal strMICRName As String _
    , ByVal blnMICREnabled As Boolean _
    , ByVal dblMICRTimeout As Double _
    , ByVal strMSRName As String _
    , ByVal blnMSREnabled As Boolean _
    , ByVal strSignatureCaptureName As String _
    , ByVal blnSignatureCaptureEnabled As Boolean _
    , ByVal strSignatureCaptureFormName As String _
    , ByVal blnTouchScreenEnabled As Boolean _
    , ByVal intKeyboardID As Integer _
    , ByVal intDefaultServiceID As Integer _
    , ByVal blnPINPadEnabled As Boolean _
    , ByVal strPINPadName As String _
    , ByVal strPINPadSystem As String _
    , ByVal intTransactionHost As Integer _
    , ByVal blnRealTimeSigCap As Boolean _
    , ByVal intPrinter1GiftOptions As Integer _
    , ByVal intPrinter2GiftOptions As Integer _
    , ByVal intPOSTaskpad As Integer _
    )

        ' Unlike the ParamArray overload, this one overwrites every column it lists, so callers
        ' pass the row's current values for any fields they do not mean to change.
        Try

            ' ID appears only in the WHERE clause, so the key itself is never changed;
            ' DBTimeStamp, which the reads select, is not written here.
            Dim strSQL As String = "UPDATE [Register] SET [Description] = @Description, [PoleDisplayEnabled] = @PoleDisplayEnabled, [Receipt2ID] = @Receipt2ID, [ScaleEnabled] = @ScaleEnabled, [ScaleTimeout] = @ScaleTimeout, [ScannerEnabled] = @ScannerEnabled, [ZZBatchNumber] = @ZZBatchNumber, [Number] = @Number, [CurrentBatchNumber] = @CurrentBatchNumber, [Receipt1ID] = @Receipt1ID, [PoleDisplayMessageID] = @PoleDisplayMessageID, [Printer1Name] = @Printer1Name, [Printer1Options] = @Printer1Options, [Printer2Name] = @Printer2Name, [Printer2Options] = @Printer2Options, [ChannelID] = @ChannelID, [NetDisplayEnabled] = @NetDisplayEnabled, [DefaultPriceLevel] = @DefaultPriceLevel, [PoleDisplayName] = @PoleDisplayName, [ScaleName] = @ScaleName, [ScannerName] = @ScannerName, [Printer1Type] = @Printer1Type, [Printer2Type] = @Printer2Type, [CashDrawer1Name] = @CashDrawer1Name, [CashDrawer1Enabled] = @CashDrawer1Enabled, [CashDrawer1WaitForClose] = @CashDrawer1WaitForClose, [CashDrawer1OpenTimeout] = @CashDrawer1OpenTimeout, [CashDrawer2Name] = @CashDrawer2Name, [CashDrawer2Enabled] = @CashDrawer2Enabled, [CashDrawer2WaitForClose] = @CashDrawer2WaitForClose, [CashDrawer2OpenTimeout] = @CashDrawer2OpenTimeout, [StoreID] = @StoreID, [MICRName] = @MICRName, [MICREnabled] = @MICREnabled, [MICRTimeout] = @MICRTimeout, [MSRName] = @MSRName, [MSREnabled] = @MSREnabled, [SignatureCaptureName] = @SignatureCaptureName, [SignatureCaptureEnabled] = @SignatureCaptureEnabled, [SignatureCaptureFormName] = @SignatureCaptureFormName, [TouchScreenEnabled] = @TouchScreenEnabled, [KeyboardID] = @KeyboardID, [DefaultServiceID] = @DefaultServiceID, [PINPadEnabled] = @PINPadEnabled, [PINPadName] = @PINPadName, [PINPadSystem] = @PINPadSystem, [TransactionHost] = @TransactionHost, [RealTimeSigCap] = @RealTimeSigCap, [Printer1GiftOptions] = @Printer1GiftOptions, [Printer2GiftOptions] = @Printer2GiftOptions, [POSTaskpad] = @POSTaskpad WHERE [ID] = @ID"

            ' Runs on the caller's open connection and transaction, just as the ParamArray
            ' overload does.
            Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                cmdToExecute.CommandTimeout = 15
                ' Parameters are matched by name, so the order of these Add calls need not follow
                ' the order of the SET list.
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' String values are sent as given; a Nothing string leaves the parameter without a
                ' value, and the statement then fails for an unsupplied parameter instead of
                ' storing NULL.
                cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                ' Boolean values go to bit columns, True as 1 and False as 0.
                cmdToExecute.Parameters.Add("@PoleDisplayEnabled", SqlDbType.Bit).Value = blnPoleDisplayEnabled
                cmdToExecute.Parameters.Add("@Receipt2ID", SqlDbType.Int).Value = intReceipt2ID
                cmdToExecute.Parameters.Add("@ScaleEnabled", SqlDbType.Bit).Value = blnScaleEnabled
                ' SQL Server float is the 8-byte type that matches a .NET Double, so the timeout
                ' value keeps its full precision.
                cmdToExecute.Parameters.Add("@ScaleTimeout", SqlDbType.Float).Value = dblScaleTimeout
                cmdToExecute.Parameters.Add("@ScannerEnabled", SqlDbType.Bit).Value = blnScannerEnabled
                cmdToExecute.Parameters.Add("@ZZBatchNumber", SqlDbType.Int).Value = intZZBatchNumber
                ' Number travels as SmallInt to match its Short argument, whose range is -32768 to
                ' 32767.
                cmdToExecute.Parameters.Add("@Number", SqlDbType.SmallInt).Value = shtNumber
                cmdToExecute.Parameters.Add("@CurrentBatchNumber", SqlDbType.Int).Value = intCurrentBatchNumber
                cmdToExecute.Parameters.Add("@Receipt1ID", SqlDbType.Int).Value = intReceipt1ID
                cmdToExecute.Parameters.Add("@PoleDisplayMessageID", SqlDbType.Int).Value = intPoleDisplayMessageID
                cmdToExecute.Parameters.Add("@Printer1Name", SqlDbType.NVarChar).Value = strPrinter1Name
                cmdToExecute.Parameters.Add("@Printer1Options", SqlDbType.Int).Value = intPrinter1Options
                cmdToExecute.Parameters.Add("@Printer2Name", SqlDbType.NVarChar).Value = strPrinter2Name
                cmdToExecute.Parameters.Add("@Printer2Options", SqlDbType.Int).Value = intPrinter2Options
                cmdToExecute.Parameters.Add("@ChannelID", SqlDbType.Int).Value = intChannelID
                cmdToExecute.Parameters.Add("@NetDisplayEnabled", SqlDbType.Bit).Value = blnNetDisplayEnabled
                cmdToExecute.Parameters.Add("@DefaultPriceLevel", SqlDbType.Int).Value = intDefaultPriceLevel
                cmdToExecute.Parameters.Add("@PoleDisplayName", SqlDbType.NVarChar).Value = strPoleDisplayName
                cmdToExecute.Parameters.Add("@ScaleName", SqlDbType.NVarChar).Value = strScaleName
                cmdToExecute.Parameters.Add("@ScannerName", SqlDbType.NVarChar).Value = strScannerName
                cmdToExecute.Parameters.Add("@Printer1Type", SqlDbType.Int).Value = intPrinter1Type
                cmdToExecute.Parameters.Add("@Printer2Type", SqlDbType.Int).Value = intPrinter2Type
                cmdToExecute.Parameters.Add("@CashDrawer1Name", SqlDbType.NVarChar).Value = strCashDrawer1Name
                cmdToExecute.Parameters.Add("@CashDrawer1Enabled", SqlDbType.Bit).Value = blnCashDrawer1Enabled
                cmdToExecute.Parameters.Add("@CashDrawer1WaitForClose", SqlDbType.Bit).Value = blnCashDrawer1WaitForClose
                cmdToExecute.Parameters.Add("@CashDrawer1OpenTimeout", SqlDbType.Int).Value = intCashDrawer1OpenTimeout
                cmdToExecute.Parameters.Add("@CashDrawer2Name", SqlDbType.NVarChar).Value = strCashDrawer2Name
                cmdToExecute.Parameters.Add("@CashDrawer2Enabled", SqlDbType.Bit).Value = blnCashDrawer2Enabled
                cmdToExecute.Parameters.Add("@CashDrawer2WaitForClose", SqlDbType.Bit).Value = blnCashDrawer2WaitForClose
                cmdToExecute.Parameters.Add("@CashDrawer2OpenTimeout", SqlDbType.Int).Value = intCashDrawer2OpenTimeout
                cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdToExecute.Parameters.Add("@MICRName", SqlDbType.NVarChar).Value = strMICRName
                cmdToExecute.Parameters.Add("@MICREnabled", SqlDbType.Bit).Value = blnMICREnabled
                cmdToExecute.Parameters.Add("@MICRTimeout", SqlDbType.Float).Value = dblMICRTimeout
                cmdToExecute.Parameters.Add("@MSRName", SqlDbType.NVarChar).Value = strMSRName
                cmdToExecute.Parameters.Add("@MSREnabled", SqlDbType.Bit).Value = blnMSREnabled
                cmdToExecute.Parameters.Add("@SignatureCaptureName", SqlDbType.NVarChar).Value = strSignatureCaptureName
                cmdToExecute.Parameters.Add("@SignatureCaptureEnabled", SqlDbType.Bit).Value = blnSignatureCaptureEnabled
                cmdToExecute.Parameters.Add("@SignatureCaptureFormName", SqlDbType.NVarChar).Value = strSignatureCaptureFormName
                cmdToExecute.Parameters.Add("@TouchScreenEnabled", SqlDbType.Bit).Value = blnTouchScreenEnabled
                cmdToExecute.Parameters.Add("@KeyboardID", SqlDbType.Int).Value = intKeyboardID
                cmdToExecute.Parameters.Add("@DefaultServiceID", SqlDbType.Int).Value = intDefaultServiceID
                cmdToExecute.Parameters.Add("@PINPadEnabled", SqlDbType.Bit).Value = blnPINPadEnabled
                cmdToExecute.Parameters.Add("@PINPadName", SqlDbType.NVarChar).Value = strPINPadName
                ' PINPadSystem alone is sent as VarChar rather than NVarChar, so its text goes as
                ' non-Unicode characters.
                cmdToExecute.Parameters.Add("@PINPadSystem", SqlDbType.VarChar).Value = strPINPadSystem
                cmdToExecute.Parameters.Add("@TransactionHost", SqlDbType.Int).Value = intTransactionHost
                cmdToExecute.Parameters.Add("@RealTimeSigCap", SqlDbType.Bit).Value = blnRealTimeSigCap
                cmdToExecute.Parameters.Add("@Printer1GiftOptions", SqlDbType.Int).Value = intPrinter1GiftOptions
                cmdToExecute.Parameters.Add("@Printer2GiftOptions", SqlDbType.Int).Value = intPrinter2GiftOptions
                cmdToExecute.Parameters.Add("@POSTaskpad", SqlDbType.Int).Value = intPOSTaskpad
                ' As in the other overload, the row count is not checked, so an ID that matches
                ' nothing changes nothing and raises nothing.
                cmdToExecute.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException

            ' Kept unwrapped for the same reason as in the ParamArray overload.
            Throw

        Catch ex As Exception

            ' Any SQL, type or timeout error arrives here and is wrapped with the inner exception
            ' attached.
            Throw New ApplicationException("clsDbRegister.Update: Error updating record in table ""Register"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region " GetDataRow "

    ''' <summary>
    ''' Gets one record as a DataRow from table Register
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrRegister
        ' Stays Nothing when the query returns no rows, which is the value callers must test for.
        Dim drRow As clsDrRegister = Nothing

        ' There is no WHERE and no ORDER BY, so when the table holds several rows the one returned
        ' is whichever the server sends first.
        Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

        Try
            ' Each read opens a separate connection from the configured connection string; it is
            ' not part of any transaction an update caller may hold.
            Using cnConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' Opened explicitly here; Fill would otherwise open and close the connection by
                ' itself.
                cnConnection.Open()

                Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    Using daToFill As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
                        ' The typed table receives the selected columns and is disposed at End
                        ' Using, after its first row has been taken.
                        Using dtToFill As clsDtRegister = New clsDtRegister
                            ' Fill loads every row the query returns, although only one of them is
                            ' kept.
                            daToFill.Fill(dtToFill)
                            If (dtToFill.Rows.Count > 0) Then
                                ' Keeps the first row only; any further rows are dropped.
                                drRow = dtToFill.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                ' Dispose at End Using also closes the connection, and still does so when an
                ' exception skips this line.
                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            ' Passed on unchanged so a thread abort is not wrapped.
            Throw

        Catch ex As Exception

            ' The message names this method and keeps the original error as the inner exception.
            Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & ex.Message, ex)

        End Try

        ' Returns either the first row read or Nothing.
        Return drRow
    End Function

    ''' <summary>
    ''' Gets one record as a DataRow from table Register
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRegister
        Dim drRow As clsDrRegister = Nothing

        Try
            ' Holds one equality test per parameter; the tests are joined with AND below.
            Dim astrParameters As New List(Of String)

            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

            ' Parameter names become column names, as in the ParamArray Update.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim, unlike the TrimStart used in Update, strips '@' from both ends of the
                ' name; for "@StoreID" both give "[StoreID] = @StoreID".
                astrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters the query keeps no WHERE clause and behaves like the
            ' parameterless overload.
            If (astrParameters.Count > 0) Then
                ' Join is the Visual Basic string join; @StoreID and @Number give " WHERE
                ' [StoreID] = @StoreID AND [Number] = @Number". The tests use =, so a parameter
                ' holding DBNull matches no row under SQL Server's default null handling.
                strSQL &= " WHERE " & Join(astrParameters.ToArray, " AND ")
            End If

            ' The filter text is complete before the connection opens, so a bad parameter name
            ' fails without reaching the database.
            Using cnConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    ' The same objects whose names built the WHERE text are attached here, so
                    ' every name in the text has a value.
                    cmdToExecute.Parameters.AddRange(aspParams)
                    Using daToFill As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
                        Using dtToFill As clsDtRegister = New clsDtRegister
                            daToFill.Fill(dtToFill)
                            If (dtToFill.Rows.Count > 0) Then
                                ' Only the first matching row is kept, and without ORDER BY which
                                ' row that is depends on the server.
                                drRow = dtToFill.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' Errors are wrapped the same way as in the other reads.
            Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & ex.Message, ex)

        End Try

        Return drRow
    End Function

    ''' <summary>
    ''' Gets one record as a DataRow from table Register where condition is LIKE for text fields.
    ''' </summary>
    ''' <remarks>
    ''' THIS IS A SPECIAL CASE - All string fields are used in a Like condition,
    ''' the SQL LIKE operator does a wildcard search when the search string contains any
    ''' of the following characters:
    ''' %   - Any String of zero or more characters
    ''' _   - Any single character.
    ''' [ ] - Any single character within the specified range ([a-f]) or set ([abcdef]).
    ''' [^] - Any single character not within the specified range ([^a-f]) or set ([^abcdef]).
    ''' </remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRegister
        Dim drRow As clsDrRegister = Nothing

        Try
            ' Holds one test per parameter, either LIKE or =, joined with AND below.
            Dim astrParameters As New List(Of String)

            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

            ' Names are checked and mapped to columns exactly as in GetDataRow.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only values whose runtime type is String use LIKE; numbers, booleans, DBNull and
                ' a Nothing value fall to the equality branch. For @Description = "Front%" the
                ' test is "[Description] LIKE @Description", matching every description that
                ' starts with Front.
                If TypeOf spParam.Value Is String Then
                    ' The value is not escaped, so a %, _ or [ in the search text acts as a
                    ' pattern character rather than as a literal.
                    astrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Values that are not strings compare exactly, just as in GetDataRow.
                    astrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If (astrParameters.Count > 0) Then
                ' Mixed tests are joined with AND, for example " WHERE [Description] LIKE
                ' @Description AND [StoreID] = @StoreID".
                strSQL &= " WHERE " & Join(astrParameters.ToArray, " AND ")
            End If

            Using cnConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    ' The attached parameters supply the patterns and values that the WHERE text
                    ' refers to by name.
                    cmdToExecute.Parameters.AddRange(aspParams)
                    Using daToFill As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
                        Using dtToFill As clsDtRegister = New clsDtRegister
                            daToFill.Fill(dtToFill)
                            If (dtToFill.Rows.Count > 0) Then
                                ' A pattern can match many rows; only the first one returned is
                                ' kept.
                                drRow = dtToFill.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & ex.Message, ex)

        End Try

        Return drRow
    End Function

    ''' <summary>
    ''' Gets one record as a DataRow from table Register
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrRegister
        ' Stays Nothing when no row has the requested ID.
        Dim drRow As clsDrRegister = Nothing

        ' Filters on [ID]; Nothing comes back when no row holds that value.
        Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register] WHERE [ID] = @ID"

        Try
            Using cnConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, cnConnection)

                    ' The same 15-second limit used by every command in this class.
                    cmdToExecute.CommandTimeout = 15

                    ' AddWithValue infers the SQL type from the Integer, which gives int, the same
                    ' type the Update overloads declare for @ID.
                    cmdToExecute.Parameters.AddWithValue("@ID", intID)

                    Using daToFill As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
                        Using dtToFill As clsDtRegister = New clsDtRegister
                            daToFill.Fill(dtToFill)
                            If (dtToFill.Rows.Count > 0) Then
                                ' Takes the first row of the result, the row whose ID was
                                ' requested.
                                drRow = dtToFill.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                ' The connection is closed here on success; End Using closes it on failure as
                ' well.
                cnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & ex.Message, ex)

        End Try

        ' Returns the matching row, or Nothing when the ID is not found.
        Return drRow
    End Function

#End Region

End Class
