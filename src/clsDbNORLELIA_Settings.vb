' Writes one row to the NORLELIA_Settings table with a parameterized INSERT, through either of two
' Insert overloads that build the same SQL and the same 31 named parameters. The first overload
' opens and closes its own connection from Settings.RmsConnectionString for each call. The second
' runs on a connection the caller passes in and leaves that connection's lifetime to the caller,
' so several statements can share one connection. In both, nullable Integer arguments and the
' PCCW_ merchant, phone and key strings become DBNull.Value when absent, and the other arguments
' go to their parameters unchanged. Any failure except a thread abort is rethrown as an
' ApplicationException that carries the method name and the original exception as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_Settings

#Region "Insert Methods"

    ''' <summary>
    ''' Creates and executes an INSERT sql statement for NORLELIA_Settings with the given field values:
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal strMask As String, _
     ByVal shtEnableCashBack As Short, _
     ByVal shtEnableGratuity As Short, _
     ByVal shtUseRRTender As Short, _
     ByVal strFooterLine1 As String, _
     ByVal strFooterLine2 As String, _
     ByVal strFooterLine3 As String, _
     ByVal strFooterLine4 As String, _
     ByVal strFooterLine5 As String, _
     ByVal strCreditCardLine1 As String, _
     ByVal strCreditCardLine2 As String, _
     ByVal shtPrintICCDebugInfo As Short, _
     ByVal intMaximumNoOfUsers As Integer, _
     ByVal intPCCW_CCProcessingCompany1 As Integer?, _
     ByVal strPCCW_CCMerchantNo1 As String, _
     ByVal intPCCW_CCProcessingCompany2 As Integer?, _
     ByVal strPCCW_CCMerchantNo2 As String, _
     ByVal strPCCW_CCPrimaryPhone As String, _
     ByVal strPCCW_CCSecondaryPhone As String, _
     ByVal intPCCW_DCProcessingCompany1 As Integer?, _
     ByVal strPCCW_DCMerchantNo1 As String, _
     ByVal intPCCW_DCProcessingCompany2 As Integer?, _
     ByVal strPCCW_DCMerchantNo2 As String, _
     ByVal strPCCW_DCPrimaryPhone As String, _
     ByVal strPCCW_DCSecondaryPhone As String, _
     ByVal strPCCW_DCWorkingKey As String, _
     ByVal shtPCCW_COMPortNumber As Short, _
     ByVal shtPCCW_Baud As Short, _
     ByVal shtPCCW_Parity As Short, _
     ByVal shtPCCW_DataBits As Short, _
     ByVal strReceiptName As String)

        ' Both overloads use this same text, so an error message does not show which overload
        ' raised it.
        Const csMETHOD_NAME As String = "clsDbNORLELIA_Settings.Insert"

        ' Holds only fixed SQL text; no argument value is ever concatenated into it, so every
        ' value reaches the server as a typed parameter.
        Dim strSql As String

        ' The Try covers opening the connection as well as executing, so connection failures are
        ' wrapped the same way as insert failures.
        Try

            'Insert statement for table 'NORLELIA_Settings'
            strSql = "INSERT INTO [NORLELIA_Settings] (" & _
             "[Mask], " & _
             "[EnableCashBack], " & _
             "[EnableGratuity], " & _
             "[UseRRTender], " & _
             "[FooterLine1], " & _
             "[FooterLine2], " & _
             "[FooterLine3], " & _
             "[FooterLine4], " & _
             "[FooterLine5], " & _
             "[CreditCardLine1], " & _
             "[CreditCardLine2], " & _
             "[PrintICCDebugInfo], " & _
             "[MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], " & _
             "[PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], " & _
             "[PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], " & _
             "[PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], " & _
             "[PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], " & _
             "[PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], " & _
             "[PCCW_DCSecondaryPhone], " & _
             "[PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], " & _
             "[PCCW_Baud], " & _
             "[PCCW_Parity], " & _
             "[PCCW_DataBits], " & _
             "[ReceiptName]" & _
             ") VALUES (" & _
             "@Mask, " & _
             "@EnableCashBack, " & _
             "@EnableGratuity, " & _
             "@UseRRTender, " & _
             "@FooterLine1, " & _
             "@FooterLine2, " & _
             "@FooterLine3, " & _
             "@FooterLine4, " & _
             "@FooterLine5, " & _
             "@CreditCardLine1, " & _
             "@CreditCardLine2, " & _
             "@PrintICCDebugInfo, " & _
             "@MaximumNoOfUsers, " & _
             "@PCCW_CCProcessingCompany1, " & _
             "@PCCW_CCMerchantNo1, " & _
             "@PCCW_CCProcessingCompany2, " & _
             "@PCCW_CCMerchantNo2, " & _
             "@PCCW_CCPrimaryPhone, " & _
             "@PCCW_CCSecondaryPhone, " & _
             "@PCCW_DCProcessingCompany1, " & _
             "@PCCW_DCMerchantNo1, " & _
             "@PCCW_DCProcessingCompany2, " & _
             "@PCCW_DCMerchantNo2, " & _
             "@PCCW_DCPrimaryPhone, " & _
             "@PCCW_DCSecondaryPhone, " & _
             "@PCCW_DCWorkingKey, " & _
             "@PCCW_COMPortNumber, " & _
             "@PCCW_Baud, " & _
             "@PCCW_Parity, " & _
             "@PCCW_DataBits, " & _
             "@ReceiptName" & _
             ")"

            'Create the connection and command objects
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                ' Opened before the command is built because ExecuteNonQuery needs an open
                ' connection; a bad connection string or unreachable server throws here and lands
                ' in the generic Catch below.
                cn.Open()
                ' The command is disposed at its End Using before the connection's Using ends, so
                ' the command never outlives its connection.
                Using cmd As New SqlCommand(strSql, cn)
                    ' The value is in seconds and applies to this command only; a slower insert
                    ' raises a SqlException timeout, which the Catch below wraps.
                    cmd.CommandTimeout = 15

                    'Create parameters and assign values as appropriate
                    '(See below for example of what to do if 'Nothing' was passed for a param and the column is NULLable)
                    cmd.Parameters.Add("@Mask", SqlDbType.NVarChar).Value = strMask
                    ' Short maps to SmallInt with the same range (-32768 to 32767), so these flag
                    ' values cannot overflow on the way to the server.
                    cmd.Parameters.Add("@EnableCashBack", SqlDbType.SmallInt).Value = shtEnableCashBack
                    cmd.Parameters.Add("@EnableGratuity", SqlDbType.SmallInt).Value = shtEnableGratuity
                    cmd.Parameters.Add("@UseRRTender", SqlDbType.SmallInt).Value = shtUseRRTender
                    cmd.Parameters.Add("@FooterLine1", SqlDbType.NVarChar).Value = strFooterLine1
                    cmd.Parameters.Add("@FooterLine2", SqlDbType.NVarChar).Value = strFooterLine2
                    cmd.Parameters.Add("@FooterLine3", SqlDbType.NVarChar).Value = strFooterLine3
                    cmd.Parameters.Add("@FooterLine4", SqlDbType.NVarChar).Value = strFooterLine4
                    cmd.Parameters.Add("@FooterLine5", SqlDbType.NVarChar).Value = strFooterLine5
                    cmd.Parameters.Add("@CreditCardLine1", SqlDbType.NVarChar).Value = strCreditCardLine1
                    cmd.Parameters.Add("@CreditCardLine2", SqlDbType.NVarChar).Value = strCreditCardLine2
                    cmd.Parameters.Add("@PrintICCDebugInfo", SqlDbType.SmallInt).Value = shtPrintICCDebugInfo
                    ' A plain Integer has no null path, so 0 is stored as 0, never as NULL; only
                    ' the Integer? arguments below can produce NULL.
                    cmd.Parameters.Add("@MaximumNoOfUsers", SqlDbType.Int).Value = intMaximumNoOfUsers
                    ' Nullable Integer to NULL mapping: for example, passing Nothing gives
                    ' HasValue False, so the column gets NULL; passing 3 takes the Else branch and
                    ' stores 3.
                    If Not intPCCW_CCProcessingCompany1.HasValue Then
                        cmd.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = DBNull.Value
                    Else
                        ' Boxing an Integer? that has a value yields a boxed Integer, so SqlClient
                        ' receives an ordinary Int value here.
                        cmd.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = intPCCW_CCProcessingCompany1
                    End If
                    ' Is Nothing tests only the reference, so a zero-length string is not
                    ' converted to NULL and is stored as given.
                    If strPCCW_CCMerchantNo1 Is Nothing Then
                        cmd.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        ' No Size is set on these NVarChar parameters, so SqlClient derives the
                        ' parameter length from the length of each string value.
                        cmd.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo1
                    End If
                    If Not intPCCW_CCProcessingCompany2.HasValue Then
                        cmd.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = intPCCW_CCProcessingCompany2
                    End If
                    If strPCCW_CCMerchantNo2 Is Nothing Then
                        cmd.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo2
                    End If
                    If strPCCW_CCPrimaryPhone Is Nothing Then
                        cmd.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCPrimaryPhone
                    End If
                    If strPCCW_CCSecondaryPhone Is Nothing Then
                        cmd.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCSecondaryPhone
                    End If
                    ' The debit-card group below repeats the credit-card pattern: each Integer?
                    ' and each string gets its own Nothing check before the parameter is added.
                    If Not intPCCW_DCProcessingCompany1.HasValue Then
                        cmd.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = intPCCW_DCProcessingCompany1
                    End If
                    If strPCCW_DCMerchantNo1 Is Nothing Then
                        cmd.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo1
                    End If
                    If Not intPCCW_DCProcessingCompany2.HasValue Then
                        cmd.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = intPCCW_DCProcessingCompany2
                    End If
                    If strPCCW_DCMerchantNo2 Is Nothing Then
                        cmd.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo2
                    End If
                    If strPCCW_DCPrimaryPhone Is Nothing Then
                        cmd.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCPrimaryPhone
                    End If
                    If strPCCW_DCSecondaryPhone Is Nothing Then
                        cmd.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCSecondaryPhone
                    End If
                    ' Same Nothing-to-DBNull.Value mapping as the other PCCW_ strings; the value
                    ' is otherwise passed through untouched.
                    If strPCCW_DCWorkingKey Is Nothing Then
                        cmd.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = strPCCW_DCWorkingKey
                    End If
                    ' These four serial-port settings are plain Short values with no null path, so
                    ' they are always stored as numbers.
                    cmd.Parameters.Add("@PCCW_COMPortNumber", SqlDbType.SmallInt).Value = shtPCCW_COMPortNumber
                    cmd.Parameters.Add("@PCCW_Baud", SqlDbType.SmallInt).Value = shtPCCW_Baud
                    cmd.Parameters.Add("@PCCW_Parity", SqlDbType.SmallInt).Value = shtPCCW_Parity
                    cmd.Parameters.Add("@PCCW_DataBits", SqlDbType.SmallInt).Value = shtPCCW_DataBits
                    ' After this line ExecuteNonQuery runs the statement. Its affected-row count
                    ' is discarded, so success is signalled only by the absence of an exception.
                    ' SqlClient binds parameters by name, so the order of the Add calls need not
                    ' match the column order, but every @ name must match a placeholder in strSql.
                    cmd.Parameters.Add("@ReceiptName", SqlDbType.NVarChar).Value = strReceiptName

                    'Execute the command
                    cmd.ExecuteNonQuery()

                End Using
                ' Reached only when the insert succeeds; if anything earlier throws, this line is
                ' skipped and the End Using below closes the connection through Dispose instead.
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' This Catch is listed first because clauses are tested top to bottom, and the generic
            ' Exception clause would otherwise wrap the abort. A bare Throw keeps the original
            ' exception and its stack trace.
            Throw
        Catch ex As Exception
            ' For example, a timeout surfaces as the method name, then the table name, then the
            ' SqlException text, with the SqlException kept as InnerException for callers that
            ' need its error number.
            Throw New ApplicationException(csMETHOD_NAME & ": Error inserting record to table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Executes an INSERT sql statement for NORLELIA_Settings with the given field values:
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal strMask As String, _
     ByVal shtEnableCashBack As Short, _
     ByVal shtEnableGratuity As Short, _
     ByVal shtUseRRTender As Short, _
     ByVal strFooterLine1 As String, _
     ByVal strFooterLine2 As String, _
     ByVal strFooterLine3 As String, _
     ByVal strFooterLine4 As String, _
     ByVal strFooterLine5 As String, _
     ByVal strCreditCardLine1 As String, _
     ByVal strCreditCardLine2 As String, _
     ByVal shtPrintICCDebugInfo As Short, _
     ByVal intMaximumNoOfUsers As Integer, _
     ByVal intPCCW_CCProcessingCompany1 As Integer?, _
     ByVal strPCCW_CCMerchantNo1 As String, _
     ByVal intPCCW_CCProcessingCompany2 As Integer?, _
     ByVal strPCCW_CCMerchantNo2 As String, _
     ByVal strPCCW_CCPrimaryPhone As String, _
     ByVal strPCCW_CCSecondaryPhone As String, _
     ByVal intPCCW_DCProcessingCompany1 As Integer?, _
     ByVal strPCCW_DCMerchantNo1 As String, _
     ByVal intPCCW_DCProcessingCompany2 As Integer?, _
     ByVal strPCCW_DCMerchantNo2 As String, _
     ByVal strPCCW_DCPrimaryPhone As String, _
     ByVal strPCCW_DCSecondaryPhone As String, _
     ByVal strPCCW_DCWorkingKey As String, _
     ByVal shtPCCW_COMPortNumber As Short, _
     ByVal shtPCCW_Baud As Short, _
     ByVal shtPCCW_Parity As Short, _
     ByVal shtPCCW_DataBits As Short, _
     ByVal strReceiptName As String)

        ' Same name as in the first overload, so messages from the two overloads read the same.
        Const csMETHOD_NAME As String = "clsDbNORLELIA_Settings.Insert"

        Dim strSql As String

        ' The SQL below must stay identical to the first overload's text, and the two must be
        ' edited together, or the overloads will write different columns.
        Try

            'Insert statement for table 'NORLELIA_Settings'
            strSql = "INSERT INTO [NORLELIA_Settings] (" & _
             "[Mask], " & _
             "[EnableCashBack], " & _
             "[EnableGratuity], " & _
             "[UseRRTender], " & _
             "[FooterLine1], " & _
             "[FooterLine2], " & _
             "[FooterLine3], " & _
             "[FooterLine4], " & _
             "[FooterLine5], " & _
             "[CreditCardLine1], " & _
             "[CreditCardLine2], " & _
             "[PrintICCDebugInfo], " & _
             "[MaximumNoOfUsers], " & _
             "[PCCW_CCProcessingCompany1], " & _
             "[PCCW_CCMerchantNo1], " & _
             "[PCCW_CCProcessingCompany2], " & _
             "[PCCW_CCMerchantNo2], " & _
             "[PCCW_CCPrimaryPhone], " & _
             "[PCCW_CCSecondaryPhone], " & _
             "[PCCW_DCProcessingCompany1], " & _
             "[PCCW_DCMerchantNo1], " & _
             "[PCCW_DCProcessingCompany2], " & _
             "[PCCW_DCMerchantNo2], " & _
             "[PCCW_DCPrimaryPhone], " & _
             "[PCCW_DCSecondaryPhone], " & _
             "[PCCW_DCWorkingKey], " & _
             "[PCCW_COMPortNumber], " & _
             "[PCCW_Baud], " & _
             "[PCCW_Parity], " & _
             "[PCCW_DataBits], " & _
             "[ReceiptName]" & _
             ") VALUES (" & _
             "@Mask, " & _
             "@EnableCashBack, " & _
             "@EnableGratuity, " & _
             "@UseRRTender, " & _
             "@FooterLine1, " & _
             "@FooterLine2, " & _
             "@FooterLine3, " & _
             "@FooterLine4, " & _
             "@FooterLine5, " & _
             "@CreditCardLine1, " & _
             "@CreditCardLine2, " & _
             "@PrintICCDebugInfo, " & _
             "@MaximumNoOfUsers, " & _
             "@PCCW_CCProcessingCompany1, " & _
             "@PCCW_CCMerchantNo1, " & _
             "@PCCW_CCProcessingCompany2, " & _
             "@PCCW_CCMerchantNo2, " & _
             "@PCCW_CCPrimaryPhone, " & _
             "@PCCW_CCSecondaryPhone, " & _
             "@PCCW_DCProcessingCompany1, " & _
             "@PCCW_DCMerchantNo1, " & _
             "@PCCW_DCProcessingCompany2, " & _
             "@PCCW_DCMerchantNo2, " & _
             "@PCCW_DCPrimaryPhone, " & _
             "@PCCW_DCSecondaryPhone, " & _
             "@PCCW_DCWorkingKey, " & _
             "@PCCW_COMPortNumber, " & _
             "@PCCW_Baud, " & _
             "@PCCW_Parity, " & _
             "@PCCW_DataBits, " & _
             "@ReceiptName" & _
             ")"

            'Create the command object
            Using cmd As New SqlCommand(strSql, scConnection)
                ' This timeout is set only on this command and does not change any setting of the
                ' caller's connection.
                cmd.CommandTimeout = 15

                'Create parameters and assign values as appropriate
                '(See below for example of what to do if 'Nothing' was passed for a param and the column is NULLable)
                cmd.Parameters.Add("@Mask", SqlDbType.NVarChar).Value = strMask
                ' The scalar flag, footer, credit-card line and user-count values are assigned
                ' directly, as in the first overload, with no substitution for Nothing.
                cmd.Parameters.Add("@EnableCashBack", SqlDbType.SmallInt).Value = shtEnableCashBack
                cmd.Parameters.Add("@EnableGratuity", SqlDbType.SmallInt).Value = shtEnableGratuity
                cmd.Parameters.Add("@UseRRTender", SqlDbType.SmallInt).Value = shtUseRRTender
                cmd.Parameters.Add("@FooterLine1", SqlDbType.NVarChar).Value = strFooterLine1
                cmd.Parameters.Add("@FooterLine2", SqlDbType.NVarChar).Value = strFooterLine2
                cmd.Parameters.Add("@FooterLine3", SqlDbType.NVarChar).Value = strFooterLine3
                cmd.Parameters.Add("@FooterLine4", SqlDbType.NVarChar).Value = strFooterLine4
                cmd.Parameters.Add("@FooterLine5", SqlDbType.NVarChar).Value = strFooterLine5
                cmd.Parameters.Add("@CreditCardLine1", SqlDbType.NVarChar).Value = strCreditCardLine1
                cmd.Parameters.Add("@CreditCardLine2", SqlDbType.NVarChar).Value = strCreditCardLine2
                cmd.Parameters.Add("@PrintICCDebugInfo", SqlDbType.SmallInt).Value = shtPrintICCDebugInfo
                ' As in the first overload, 0 here is stored as 0, and only the Integer? arguments
                ' below can produce NULL.
                cmd.Parameters.Add("@MaximumNoOfUsers", SqlDbType.Int).Value = intMaximumNoOfUsers
                ' Each Integer? maps Nothing to NULL and any other value to that number, so the
                ' row matches the one the first overload would write for the same arguments.
                If Not intPCCW_CCProcessingCompany1.HasValue Then
                    cmd.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = intPCCW_CCProcessingCompany1
                End If
                ' Only a Nothing reference becomes NULL here; any other string, whatever its
                ' length, is stored as passed.
                If strPCCW_CCMerchantNo1 Is Nothing Then
                    cmd.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo1
                End If
                If Not intPCCW_CCProcessingCompany2.HasValue Then
                    cmd.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = intPCCW_CCProcessingCompany2
                End If
                If strPCCW_CCMerchantNo2 Is Nothing Then
                    cmd.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo2
                End If
                If strPCCW_CCPrimaryPhone Is Nothing Then
                    cmd.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCPrimaryPhone
                End If
                If strPCCW_CCSecondaryPhone Is Nothing Then
                    cmd.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCSecondaryPhone
                End If
                ' The debit-card processing company and merchant values follow the same null
                ' mapping as their credit-card counterparts above.
                If Not intPCCW_DCProcessingCompany1.HasValue Then
                    cmd.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = intPCCW_DCProcessingCompany1
                End If
                If strPCCW_DCMerchantNo1 Is Nothing Then
                    cmd.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo1
                End If
                If Not intPCCW_DCProcessingCompany2.HasValue Then
                    cmd.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = intPCCW_DCProcessingCompany2
                End If
                If strPCCW_DCMerchantNo2 Is Nothing Then
                    cmd.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo2
                End If
                If strPCCW_DCPrimaryPhone Is Nothing Then
                    cmd.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCPrimaryPhone
                End If
                If strPCCW_DCSecondaryPhone Is Nothing Then
                    cmd.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCSecondaryPhone
                End If
                ' The working key is treated like the other optional PCCW_ strings, so Nothing
                ' becomes NULL and any other value is stored as is.
                If strPCCW_DCWorkingKey Is Nothing Then
                    cmd.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = strPCCW_DCWorkingKey
                End If
                ' Serial-port settings go through as SmallInt values, with the same range as
                ' Short.
                cmd.Parameters.Add("@PCCW_COMPortNumber", SqlDbType.SmallInt).Value = shtPCCW_COMPortNumber
                cmd.Parameters.Add("@PCCW_Baud", SqlDbType.SmallInt).Value = shtPCCW_Baud
                cmd.Parameters.Add("@PCCW_Parity", SqlDbType.SmallInt).Value = shtPCCW_Parity
                cmd.Parameters.Add("@PCCW_DataBits", SqlDbType.SmallInt).Value = shtPCCW_DataBits
                ' The last parameter added; all 31 placeholders are bound once this line runs. The
                ' connection must already be open, because ExecuteNonQuery throws
                ' InvalidOperationException on a closed connection, and that exception is wrapped
                ' below like any other failure. No Transaction is set on the command, so SqlClient
                ' rejects it if the connection has a pending local SqlTransaction.
                cmd.Parameters.Add("@ReceiptName", SqlDbType.NVarChar).Value = strReceiptName

                'Execute the command
                cmd.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort propagates unwrapped, as in the first overload, because this Catch is
            ' tested before the generic one.
            Throw
        Catch ex As Exception
            ' On failure the caller's connection is neither closed nor reset here; its state after
            ' the error is the caller's to handle.
            Throw New ApplicationException(csMETHOD_NAME & ": Error inserting record to table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
