' Writes the NORLELIA_Settings table by three routes: Insert adds a row through a connection and
' transaction the caller already holds, while the two Update overloads each open their own
' connection from modDeclarations.Settings.RmsConnectionString and overwrite every row. The
' fixed-signature methods bind each argument to a typed parameter, and they send NULL only for the
' nullable integers and for the merchant, phone and working-key strings when those are Nothing.
' The ParamArray overload instead builds its SET list from the names of the parameters it
' receives. All three rethrow ThreadAbortException unchanged and wrap any other failure in an
' ApplicationException that names the method and keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_Settings

    ''' <summary>
    ''' Inserts one NORLELIA_Settings row using the caller's open connection and transaction. It never
    ''' opens, commits, rolls back or closes them, so on failure the caller must roll back. The
    ''' command times out after 15 seconds; a timeout raises a SqlException, which is wrapped below.
    ''' </summary>
    Friend Shared Sub Insert(scConnection As SqlConnection, stTransaction As SqlTransaction, _
                    ByVal strMask As String, _
                    ByVal shtEnableCashBack As Int16, _
                    ByVal shtEnableGratuity As Int16, _
                    ByVal shtUseRRTender As Int16, _
                    ByVal strFooterLine1 As String, _
                    ByVal strFooterLine2 As String, _
                    ByVal strFooterLine3 As String, _
                    ByVal strFooterLine4 As String, _
                    ByVal strFooterLine5 As String, _
                    ByVal strCreditCardLine1 As String, _
                    ByVal strCreditCardLine2 As String, _
                    ByVal shtPrintICCDebugInfo As Int16, _
                    ByVal intMaximumNoOfUsers As Int32, _
                    ByVal intPCCW_CCProcessingCompany1 As Int32?, _
                    ByVal strPCCW_CCMerchantNo1 As String, _
                    ByVal intPCCW_CCProcessingCompany2 As Int32?, _
                    ByVal strPCCW_CCMerchantNo2 As String, _
                    ByVal strPCCW_CCPrimaryPhone As String, _
                    ByVal strPCCW_CCSecondaryPhone As String, _
                    ByVal intPCCW_DCProcessingCompany1 As Int32?, _
                    ByVal strPCCW_DCMerchantNo1 As String, _
                    ByVal intPCCW_DCProcessingCompany2 As Int32?, _
                    ByVal strPCCW_DCMerchantNo2 As String, _
                    ByVal strPCCW_DCPrimaryPhone As String, _
                    ByVal strPCCW_DCSecondaryPhone As String, _
                    ByVal strPCCW_DCWorkingKey As String, _
                    ByVal shtPCCW_COMPortNumber As Int16, _
                    ByVal shtPCCW_Baud As Int16, _
                    ByVal shtPCCW_Parity As Int16, _
                    ByVal shtPCCW_DataBits As Int16, _
                    ByVal strReceiptName As String)

        ' Insert record to table "NORLELIA_Settings"
        Try
            ' Prepare SQL statement
            Const strSQL As String = "INSERT INTO [NORLELIA_Settings] " & _
                    "([Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName]) " & _
                    "VALUES (@Mask, @EnableCashBack, @EnableGratuity, @UseRRTender, @FooterLine1, @FooterLine2, @FooterLine3, @FooterLine4, @FooterLine5, @CreditCardLine1, @CreditCardLine2, @PrintICCDebugInfo, @MaximumNoOfUsers, @PCCW_CCProcessingCompany1, @PCCW_CCMerchantNo1, @PCCW_CCProcessingCompany2, @PCCW_CCMerchantNo2, @PCCW_CCPrimaryPhone, @PCCW_CCSecondaryPhone, @PCCW_DCProcessingCompany1, @PCCW_DCMerchantNo1, @PCCW_DCProcessingCompany2, @PCCW_DCMerchantNo2, @PCCW_DCPrimaryPhone, @PCCW_DCSecondaryPhone, @PCCW_DCWorkingKey, @PCCW_COMPortNumber, @PCCW_Baud, @PCCW_Parity, @PCCW_DataBits, @ReceiptName)"

            ' Create command
            Using cmdInsert As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set command timeout
                cmdInsert.CommandTimeout = 15

                ' Add parameters
                cmdInsert.Parameters.Add("@Mask", SqlDbType.NVarChar).Value = strMask
                ' The flag columns are bound as SmallInt from Int16 arguments, so the VB type
                ' already limits them to -32768..32767. Any value in that range is stored as
                ' given, because nothing here restricts a flag to 0 or 1.
                cmdInsert.Parameters.Add("@EnableCashBack", SqlDbType.SmallInt).Value = shtEnableCashBack
                cmdInsert.Parameters.Add("@EnableGratuity", SqlDbType.SmallInt).Value = shtEnableGratuity
                cmdInsert.Parameters.Add("@UseRRTender", SqlDbType.SmallInt).Value = shtUseRRTender
                ' The footer, credit-card-line, mask and receipt-name strings have no Nothing
                ' check. A Nothing argument leaves Value as a null reference, which SqlClient
                ' treats as a parameter that was never supplied, so the INSERT fails and the catch
                ' below wraps the error. An empty string is stored as an empty string, not as
                ' NULL. No Size is set, so SqlClient sizes each NVarChar parameter from the length
                ' of its value.
                cmdInsert.Parameters.Add("@FooterLine1", SqlDbType.NVarChar).Value = strFooterLine1
                cmdInsert.Parameters.Add("@FooterLine2", SqlDbType.NVarChar).Value = strFooterLine2
                cmdInsert.Parameters.Add("@FooterLine3", SqlDbType.NVarChar).Value = strFooterLine3
                cmdInsert.Parameters.Add("@FooterLine4", SqlDbType.NVarChar).Value = strFooterLine4
                cmdInsert.Parameters.Add("@FooterLine5", SqlDbType.NVarChar).Value = strFooterLine5
                cmdInsert.Parameters.Add("@CreditCardLine1", SqlDbType.NVarChar).Value = strCreditCardLine1
                cmdInsert.Parameters.Add("@CreditCardLine2", SqlDbType.NVarChar).Value = strCreditCardLine2
                cmdInsert.Parameters.Add("@PrintICCDebugInfo", SqlDbType.SmallInt).Value = shtPrintICCDebugInfo
                ' MaximumNoOfUsers is a plain Int32 with no Nothing case, so this column always
                ' receives a number and can never be written as NULL from here.
                cmdInsert.Parameters.Add("@MaximumNoOfUsers", SqlDbType.Int).Value = intMaximumNoOfUsers
                ' Int32? arguments map Nothing to DBNull.Value, so the column is stored as NULL.
                ' Otherwise the boxed integer is bound. For example, Nothing gives NULL and 3
                ' gives 3.
                If intPCCW_CCProcessingCompany1 Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = intPCCW_CCProcessingCompany1
                End If
                ' Only Nothing becomes NULL here. An empty string "" takes the Else branch and is
                ' stored as an empty NVarChar, so readers of this column must treat NULL and "" as
                ' two distinct values.
                If strPCCW_CCMerchantNo1 Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo1
                End If
                If intPCCW_CCProcessingCompany2 Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = intPCCW_CCProcessingCompany2
                End If
                If strPCCW_CCMerchantNo2 Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo2
                End If
                If strPCCW_CCPrimaryPhone Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCPrimaryPhone
                End If
                If strPCCW_CCSecondaryPhone Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCSecondaryPhone
                End If
                ' The debit-card block repeats the credit-card pattern exactly. The column list in
                ' strSQL, the VALUES list and these Add calls must stay in step, or the statement
                ' fails with an undeclared or missing parameter.
                If intPCCW_DCProcessingCompany1 Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = intPCCW_DCProcessingCompany1
                End If
                If strPCCW_DCMerchantNo1 Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo1
                End If
                If intPCCW_DCProcessingCompany2 Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = intPCCW_DCProcessingCompany2
                End If
                If strPCCW_DCMerchantNo2 Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo2
                End If
                If strPCCW_DCPrimaryPhone Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCPrimaryPhone
                End If
                If strPCCW_DCSecondaryPhone Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCSecondaryPhone
                End If
                ' The working key follows the same rule as the other nullable strings: Nothing is
                ' stored as NULL, and any other value, including "", is stored as given.
                If strPCCW_DCWorkingKey Is Nothing Then
                    cmdInsert.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = strPCCW_DCWorkingKey
                End If
                ' The four serial-line settings are bound as SmallInt with no Nothing case. Their
                ' values are stored exactly as passed, because this method does not validate them
                ' as ports, rates or parity codes.
                cmdInsert.Parameters.Add("@PCCW_COMPortNumber", SqlDbType.SmallInt).Value = shtPCCW_COMPortNumber
                cmdInsert.Parameters.Add("@PCCW_Baud", SqlDbType.SmallInt).Value = shtPCCW_Baud
                cmdInsert.Parameters.Add("@PCCW_Parity", SqlDbType.SmallInt).Value = shtPCCW_Parity
                cmdInsert.Parameters.Add("@PCCW_DataBits", SqlDbType.SmallInt).Value = shtPCCW_DataBits
                ' ReceiptName has no Nothing check, like the footer lines. It must be a real
                ' string, or SqlClient reports an unsupplied parameter.
                cmdInsert.Parameters.Add("@ReceiptName", SqlDbType.NVarChar).Value = strReceiptName

                ' Execute query
                cmdInsert.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' This catch lets a thread abort pass through with its own type instead of being
            ' turned into an ApplicationException by the general catch below.
            Throw
        Catch ex As Exception
            ' Every other failure becomes an ApplicationException whose message is this prefix
            ' plus the original message. A caller that needs the SqlException, for example to read
            ' its Number, must look at InnerException. Because this method never touches the
            ' transaction, the caller still has to roll it back.
            Throw New ApplicationException("clsDbNORLELIA_Settings.Insert: Error inserting record to table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes every column of every row in NORLELIA_Settings, since there is no WHERE clause. The
    ''' affected-row count is ignored, so an empty table is left empty without error. It opens its
    ''' own connection from modDeclarations.Settings.RmsConnectionString, so unlike Insert it runs
    ''' outside any transaction the caller holds and commits on its own. The command times out after
    ''' 15 seconds.
    ''' </summary>
    Friend Shared Sub Update(
                    ByVal strMask As String, _
                    ByVal shtEnableCashBack As Int16, _
                    ByVal shtEnableGratuity As Int16, _
                    ByVal shtUseRRTender As Int16, _
                    ByVal strFooterLine1 As String, _
                    ByVal strFooterLine2 As String, _
                    ByVal strFooterLine3 As String, _
                    ByVal strFooterLine4 As String, _
                    ByVal strFooterLine5 As String, _
                    ByVal strCreditCardLine1 As String, _
                    ByVal strCreditCardLine2 As String, _
                    ByVal shtPrintICCDebugInfo As Int16, _
                    ByVal intMaximumNoOfUsers As Int32, _
                    ByVal intPCCW_CCProcessingCompany1 As Int32?, _
                    ByVal strPCCW_CCMerchantNo1 As String, _
                    ByVal intPCCW_CCProcessingCompany2 As Int32?, _
                    ByVal strPCCW_CCMerchantNo2 As String, _
                    ByVal strPCCW_CCPrimaryPhone As String, _
                    ByVal strPCCW_CCSecondaryPhone As String, _
                    ByVal intPCCW_DCProcessingCompany1 As Int32?, _
                    ByVal strPCCW_DCMerchantNo1 As String, _
                    ByVal intPCCW_DCProcessingCompany2 As Int32?, _
                    ByVal strPCCW_DCMerchantNo2 As String, _
                    ByVal strPCCW_DCPrimaryPhone As String, _
                    ByVal strPCCW_DCSecondaryPhone As String, _
                    ByVal strPCCW_DCWorkingKey As String, _
                    ByVal shtPCCW_COMPortNumber As Int16, _
                    ByVal shtPCCW_Baud As Int16, _
                    ByVal shtPCCW_Parity As Int16, _
                    ByVal shtPCCW_DataBits As Int16, _
                    ByVal strReceiptName As String)

        ' Update record in table "NORLELIA_Settings"
        Try
            ' Prepare SQL statement
            Const strSQL As String = "UPDATE [NORLELIA_Settings] " & _
                    "SET [Mask] = @Mask, [EnableCashBack] = @EnableCashBack, [EnableGratuity] = @EnableGratuity, [UseRRTender] = @UseRRTender, [FooterLine1] = @FooterLine1, [FooterLine2] = @FooterLine2, [FooterLine3] = @FooterLine3, [FooterLine4] = @FooterLine4, [FooterLine5] = @FooterLine5, [CreditCardLine1] = @CreditCardLine1, [CreditCardLine2] = @CreditCardLine2, [PrintICCDebugInfo] = @PrintICCDebugInfo, [MaximumNoOfUsers] = @MaximumNoOfUsers, [PCCW_CCProcessingCompany1] = @PCCW_CCProcessingCompany1, [PCCW_CCMerchantNo1] = @PCCW_CCMerchantNo1, [PCCW_CCProcessingCompany2] = @PCCW_CCProcessingCompany2, [PCCW_CCMerchantNo2] = @PCCW_CCMerchantNo2, [PCCW_CCPrimaryPhone] = @PCCW_CCPrimaryPhone, [PCCW_CCSecondaryPhone] = @PCCW_CCSecondaryPhone, [PCCW_DCProcessingCompany1] = @PCCW_DCProcessingCompany1, [PCCW_DCMerchantNo1] = @PCCW_DCMerchantNo1, [PCCW_DCProcessingCompany2] = @PCCW_DCProcessingCompany2, [PCCW_DCMerchantNo2] = @PCCW_DCMerchantNo2, [PCCW_DCPrimaryPhone] = @PCCW_DCPrimaryPhone, [PCCW_DCSecondaryPhone] = @PCCW_DCSecondaryPhone, [PCCW_DCWorkingKey] = @PCCW_DCWorkingKey, [PCCW_COMPortNumber] = @PCCW_COMPortNumber, [PCCW_Baud] = @PCCW_Baud, [PCCW_Parity] = @PCCW_Parity, [PCCW_DataBits] = @PCCW_DataBits, [ReceiptName] = @ReceiptName"

            ' Create connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Create update command
                Using cmdUpdate As New SqlCommand(strSQL, scConnection)

                    ' Set command timeout
                    cmdUpdate.CommandTimeout = 15

                    ' Add parameters
                    cmdUpdate.Parameters.Add("@Mask", SqlDbType.NVarChar).Value = strMask
                    ' The parameters mirror Insert one for one, with the same types and the same
                    ' Nothing-to-NULL rules. A column added to one method's SQL and parameters
                    ' needs the same change here, or the two paths will store different column
                    ' sets.
                    cmdUpdate.Parameters.Add("@EnableCashBack", SqlDbType.SmallInt).Value = shtEnableCashBack
                    cmdUpdate.Parameters.Add("@EnableGratuity", SqlDbType.SmallInt).Value = shtEnableGratuity
                    cmdUpdate.Parameters.Add("@UseRRTender", SqlDbType.SmallInt).Value = shtUseRRTender
                    ' As in Insert, a Nothing footer, credit-card line, mask or receipt name fails
                    ' the command, while "" is stored as empty text.
                    cmdUpdate.Parameters.Add("@FooterLine1", SqlDbType.NVarChar).Value = strFooterLine1
                    cmdUpdate.Parameters.Add("@FooterLine2", SqlDbType.NVarChar).Value = strFooterLine2
                    cmdUpdate.Parameters.Add("@FooterLine3", SqlDbType.NVarChar).Value = strFooterLine3
                    cmdUpdate.Parameters.Add("@FooterLine4", SqlDbType.NVarChar).Value = strFooterLine4
                    cmdUpdate.Parameters.Add("@FooterLine5", SqlDbType.NVarChar).Value = strFooterLine5
                    cmdUpdate.Parameters.Add("@CreditCardLine1", SqlDbType.NVarChar).Value = strCreditCardLine1
                    cmdUpdate.Parameters.Add("@CreditCardLine2", SqlDbType.NVarChar).Value = strCreditCardLine2
                    cmdUpdate.Parameters.Add("@PrintICCDebugInfo", SqlDbType.SmallInt).Value = shtPrintICCDebugInfo
                    cmdUpdate.Parameters.Add("@MaximumNoOfUsers", SqlDbType.Int).Value = intMaximumNoOfUsers
                    ' A nullable processing-company argument that is Nothing writes NULL into
                    ' every row, clearing any value stored before. Passing Nothing does not mean
                    ' "leave the column unchanged"; that effect needs the ParamArray overload.
                    If intPCCW_CCProcessingCompany1 Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = intPCCW_CCProcessingCompany1
                    End If
                    ' For merchant numbers, phones and the working key, Nothing clears the column
                    ' to NULL in every row, and "" stores empty text.
                    If strPCCW_CCMerchantNo1 Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo1
                    End If
                    If intPCCW_CCProcessingCompany2 Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = intPCCW_CCProcessingCompany2
                    End If
                    If strPCCW_CCMerchantNo2 Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo2
                    End If
                    If strPCCW_CCPrimaryPhone Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCPrimaryPhone
                    End If
                    If strPCCW_CCSecondaryPhone Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCSecondaryPhone
                    End If
                    If intPCCW_DCProcessingCompany1 Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = intPCCW_DCProcessingCompany1
                    End If
                    If strPCCW_DCMerchantNo1 Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo1
                    End If
                    If intPCCW_DCProcessingCompany2 Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = intPCCW_DCProcessingCompany2
                    End If
                    If strPCCW_DCMerchantNo2 Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo2
                    End If
                    If strPCCW_DCPrimaryPhone Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCPrimaryPhone
                    End If
                    If strPCCW_DCSecondaryPhone Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCSecondaryPhone
                    End If
                    If strPCCW_DCWorkingKey Is Nothing Then
                        cmdUpdate.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = strPCCW_DCWorkingKey
                    End If
                    ' The serial-line values are bound exactly as in Insert, and every row
                    ' receives the same four numbers.
                    cmdUpdate.Parameters.Add("@PCCW_COMPortNumber", SqlDbType.SmallInt).Value = shtPCCW_COMPortNumber
                    cmdUpdate.Parameters.Add("@PCCW_Baud", SqlDbType.SmallInt).Value = shtPCCW_Baud
                    cmdUpdate.Parameters.Add("@PCCW_Parity", SqlDbType.SmallInt).Value = shtPCCW_Parity
                    cmdUpdate.Parameters.Add("@PCCW_DataBits", SqlDbType.SmallInt).Value = shtPCCW_DataBits
                    ' ReceiptName is the last of the 31 SET assignments, and each assignment has
                    ' exactly one parameter added above. The order of the Add calls does not
                    ' matter, because SqlClient matches parameters by name.
                    cmdUpdate.Parameters.Add("@ReceiptName", SqlDbType.NVarChar).Value = strReceiptName

                    ' Execute query
                    cmdUpdate.ExecuteNonQuery()

                End Using

                ' Close connection
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort leaves this method unwrapped. The Using blocks still dispose the
            ' command and the connection on the way out.
            Throw
        Catch ex As Exception
            ' The wrapped message uses the same "Update" prefix as the ParamArray overload, so the
            ' text alone does not say which overload failed; the stack trace does.
            Throw New ApplicationException("clsDbNORLELIA_Settings.Update: Error updating record in table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the columns named by the given parameters, to every row of NORLELIA_Settings. It
    ''' uses its own connection, so the write runs outside any caller transaction and commits on its
    ''' own. Each parameter name, less its leading "@", must equal a column name, and its SqlDbType
    ''' and Value must suit that column. A SqlParameter can sit in only one command's collection, so
    ''' passing one still attached to another command makes AddRange throw ArgumentException. The
    ''' command times out after 15 seconds.
    ''' </summary>
    Friend Shared Sub Update(ByVal ParamArray aspParams() As SqlParameter)

        ' Collects one "[Column] = @Name" fragment per parameter, in the order the caller passed
        ' them. The fragments are joined into the SET clause below.
        Dim lstFields As New List(Of String)

        ' Update record in table "NORLELIA_Settings"
        Try
            ' Prepare SQL statement
            For Each Param As SqlParameter In aspParams
                ' The name check runs before any connection is opened. This ApplicationException
                ' is raised inside the Try, so the general catch wraps it again. The caller
                ' therefore sees the outer "Update: Error updating record" message with this one
                ' as InnerException.
                If Not Param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                ' The column name is taken from the parameter name. For example, "@PCCW_Baud"
                ' yields "[PCCW_Baud] = @PCCW_Baud". TrimStart removes every leading "@", so "@@X"
                ' yields "[X] = @@X". If the same name is passed twice, the column appears twice
                ' in SET, and SQL Server rejects the statement.
                lstFields.Add("[" & Param.ParameterName.TrimStart("@"c) & "] = " & Param.ParameterName)
            Next
            ' The statement has no WHERE clause, so every row of NORLELIA_Settings gets the given
            ' values. The affected-row count from ExecuteNonQuery is ignored, so an empty table
            ' stays empty without error. With no parameters the text ends in "SET ", which SQL
            ' Server rejects; that error is then wrapped by the catch below.
            Dim strSQL As String = "UPDATE [NORLELIA_Settings] " & _
                    "SET " & String.Join(", ", lstFields.ToArray()) & ""

            ' Create connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Create update command
                Using cmdUpdate As New SqlCommand(strSQL, scConnection)

                    ' Set command timeout
                    cmdUpdate.CommandTimeout = 15

                    ' Add parameters
                    cmdUpdate.Parameters.AddRange(aspParams)

                    ' Execute query
                    cmdUpdate.ExecuteNonQuery()

                End Using

                ' Close connection
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged. Any other error, including the missing-"@"
            ' check above, an AddRange rejection or a SQL failure, falls to the next catch.
            Throw
        Catch ex As Exception
            ' The wrapper keeps the original exception as InnerException. For a name-check failure
            ' that inner exception is the ApplicationException raised in the loop, not a
            ' SqlException.
            Throw New ApplicationException("clsDbNORLELIA_Settings.Update: Error updating record in table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Sub

End Class
