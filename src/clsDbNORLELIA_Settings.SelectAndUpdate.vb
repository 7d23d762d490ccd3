' Writes and reads the settings in the NORLELIA_Settings table through ADO.NET. Four Update
' overloads run an UPDATE with no WHERE clause. Two of them bind a fixed list of thirty-one
' columns from typed arguments, and two build the SET list from whatever SqlParameter objects the
' caller passes. Each pair comes in a form with and without a SqlTransaction. The Update overloads
' run on the caller's connection, which must already be open, while GetDataRow opens and disposes
' its own connection built from modDeclarations.Settings.RmsConnectionString and returns the first
' row it reads into the nested table class clsDtNORLELIA_Settings. Every method wraps failures in
' an ApplicationException that names the method and table, but lets ThreadAbortException through
' unchanged.
Partial Friend NotInheritable Class clsDbNORLELIA_Settings

  '''Updates an existing row in the NORLELIA_Settings table.
  ''' <param name="scConnection">The SqlConnection object which provides connection to the database.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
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

    ' Sets all thirty-one settings columns in one statement on the caller's connection, outside
    ' any transaction. ExecuteNonQuery does not open the connection, so scConnection must be open
    ' before the call. If that connection has a pending local SqlTransaction, call the overload
    ' that takes one, because a command on such a connection must be enlisted in it or SqlClient
    ' refuses to run it.
    Try
      ' There is no WHERE clause, so every row in NORLELIA_Settings gets these values. This matches
      ' the table holding a single settings row. If the table is empty, nothing is inserted and no
      ' error is raised, because the affected-row count from ExecuteNonQuery is not checked.
      Const strSQL As String = "UPDATE [NORLELIA_Settings] SET " & _
                               "[Mask] = @Mask, " & _
                               "[EnableCashBack] = @EnableCashBack, " & _
                               "[EnableGratuity] = @EnableGratuity, " & _
                               "[UseRRTender] = @UseRRTender, " & _
                               "[FooterLine1] = @FooterLine1, " & _
                               "[FooterLine2] = @FooterLine2, " & _
                               "[FooterLine3] = @FooterLine3, " & _
                               "[FooterLine4] = @FooterLine4, " & _
                               "[FooterLine5] = @FooterLine5, " & _
                               "[CreditCardLine1] = @CreditCardLine1, " & _
                               "[CreditCardLine2] = @CreditCardLine2, " & _
                               "[PrintICCDebugInfo] = @PrintICCDebugInfo, " & _
                               "[MaximumNoOfUsers] = @MaximumNoOfUsers, " & _
                               "[PCCW_CCProcessingCompany1] = @PCCW_CCProcessingCompany1, " & _
                               "[PCCW_CCMerchantNo1] = @PCCW_CCMerchantNo1, " & _
                               "[PCCW_CCProcessingCompany2] = @PCCW_CCProcessingCompany2, " & _
                               "[PCCW_CCMerchantNo2] = @PCCW_CCMerchantNo2, " & _
                               "[PCCW_CCPrimaryPhone] = @PCCW_CCPrimaryPhone, " & _
                               "[PCCW_CCSecondaryPhone] = @PCCW_CCSecondaryPhone, " & _
                               "[PCCW_DCProcessingCompany1] = @PCCW_DCProcessingCompany1, " & _
                               "[PCCW_DCMerchantNo1] = @PCCW_DCMerchantNo1, " & _
                               "[PCCW_DCProcessingCompany2] = @PCCW_DCProcessingCompany2, " & _
                               "[PCCW_DCMerchantNo2] = @PCCW_DCMerchantNo2, " & _
                               "[PCCW_DCPrimaryPhone] = @PCCW_DCPrimaryPhone, " & _
                               "[PCCW_DCSecondaryPhone] = @PCCW_DCSecondaryPhone, " & _
                               "[PCCW_DCWorkingKey] = @PCCW_DCWorkingKey, " & _
                               "[PCCW_COMPortNumber] = @PCCW_COMPortNumber, " & _
                               "[PCCW_Baud] = @PCCW_Baud, " & _
                               "[PCCW_Parity] = @PCCW_Parity, " & _
                               "[PCCW_DataBits] = @PCCW_DataBits, " & _
                               "[ReceiptName] = @ReceiptName"

      ' The Using block disposes the command whether the update succeeds or throws. The connection
      ' is neither closed nor disposed here and stays owned by the caller, who can keep using it
      ' afterwards.
      Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, _
                                                                            scConnection)

        ' CommandTimeout is in seconds. The statement is therefore abandoned with a SqlException
        ' after 15 seconds instead of SqlClient's default of 30, and that exception reaches the
        ' general Catch below and is wrapped.
        cmdToExecute.CommandTimeout = 15

        ' Create SQL parameters and set values
        cmdToExecute.Parameters.Add("@Mask", SqlDbType.NVarChar).Value = strMask
        ' The Int16 flags are bound as SmallInt and MaximumNoOfUsers as Int, matching their .NET
        ' widths, so binding needs no narrowing or widening conversion.
        cmdToExecute.Parameters.Add("@EnableCashBack", SqlDbType.SmallInt).Value = shtEnableCashBack
        cmdToExecute.Parameters.Add("@EnableGratuity", SqlDbType.SmallInt).Value = shtEnableGratuity
        cmdToExecute.Parameters.Add("@UseRRTender", SqlDbType.SmallInt).Value = shtUseRRTender
        ' The footer, credit-card line, mask and receipt-name strings are bound exactly as given,
        ' with no Nothing check. The merchant, phone and working-key strings further down map
        ' Nothing to DBNull.Value instead.
        cmdToExecute.Parameters.Add("@FooterLine1", SqlDbType.NVarChar).Value = strFooterLine1
        cmdToExecute.Parameters.Add("@FooterLine2", SqlDbType.NVarChar).Value = strFooterLine2
        cmdToExecute.Parameters.Add("@FooterLine3", SqlDbType.NVarChar).Value = strFooterLine3
        cmdToExecute.Parameters.Add("@FooterLine4", SqlDbType.NVarChar).Value = strFooterLine4
        cmdToExecute.Parameters.Add("@FooterLine5", SqlDbType.NVarChar).Value = strFooterLine5
        cmdToExecute.Parameters.Add("@CreditCardLine1", SqlDbType.NVarChar).Value = strCreditCardLine1
        cmdToExecute.Parameters.Add("@CreditCardLine2", SqlDbType.NVarChar).Value = strCreditCardLine2
        cmdToExecute.Parameters.Add("@PrintICCDebugInfo", SqlDbType.SmallInt).Value = shtPrintICCDebugInfo
        cmdToExecute.Parameters.Add("@MaximumNoOfUsers", SqlDbType.Int).Value = intMaximumNoOfUsers
        ' A Nullable Int32 without a value is sent as DBNull.Value, which sets the column to SQL
        ' NULL. With a value, the unwrapped Int32 is bound. For example, Nothing writes NULL and 7
        ' writes 7.
        If Not intPCCW_CCProcessingCompany1.HasValue Then
          cmdToExecute.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = intPCCW_CCProcessingCompany1.Value
        End If
        ' From here through the working key, each string maps Nothing to DBNull.Value, so Nothing
        ' clears the column to NULL and any other string is written as text.
        If strPCCW_CCMerchantNo1 Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo1
        End If
        If Not intPCCW_CCProcessingCompany2.HasValue Then
          cmdToExecute.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = intPCCW_CCProcessingCompany2.Value
        End If
        If strPCCW_CCMerchantNo2 Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo2
        End If
        If strPCCW_CCPrimaryPhone Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCPrimaryPhone
        End If
        If strPCCW_CCSecondaryPhone Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCSecondaryPhone
        End If
        ' The debit-card block repeats the credit-card pattern: the processing-company IDs are
        ' tested with HasValue, and the merchant numbers, phones and working key are tested with
        ' Is Nothing.
        If Not intPCCW_DCProcessingCompany1.HasValue Then
          cmdToExecute.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = intPCCW_DCProcessingCompany1.Value
        End If
        If strPCCW_DCMerchantNo1 Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo1
        End If
        If Not intPCCW_DCProcessingCompany2.HasValue Then
          cmdToExecute.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = intPCCW_DCProcessingCompany2.Value
        End If
        If strPCCW_DCMerchantNo2 Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo2
        End If
        If strPCCW_DCPrimaryPhone Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCPrimaryPhone
        End If
        If strPCCW_DCSecondaryPhone Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCSecondaryPhone
        End If
        If strPCCW_DCWorkingKey Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = strPCCW_DCWorkingKey
        End If
        ' The COM port number, baud, parity and data bits are non-nullable Int16 arguments, so
        ' these four columns always receive a number and cannot be set to NULL through this
        ' overload.
        cmdToExecute.Parameters.Add("@PCCW_COMPortNumber", SqlDbType.SmallInt).Value = shtPCCW_COMPortNumber
        cmdToExecute.Parameters.Add("@PCCW_Baud", SqlDbType.SmallInt).Value = shtPCCW_Baud
        cmdToExecute.Parameters.Add("@PCCW_Parity", SqlDbType.SmallInt).Value = shtPCCW_Parity
        cmdToExecute.Parameters.Add("@PCCW_DataBits", SqlDbType.SmallInt).Value = shtPCCW_DataBits
        cmdToExecute.Parameters.Add("@ReceiptName", SqlDbType.NVarChar).Value = strReceiptName

        ' Execute query.
        cmdToExecute.ExecuteNonQuery()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is rethrown as it is, so an aborting thread is not reported as an
      ' update failure. This Catch must stay above the general one, because VB uses the first
      ' Catch whose type matches.
      Throw
    Catch ex As Exception
      ' Any other failure is turned into an ApplicationException, such as a closed connection, a
      ' timeout or a server error on a value or column. Its message puts the method and table in
      ' front of the original message, and the original exception is kept as InnerException.
      Throw New ApplicationException("clsDbNORLELIA_Settings.Update: Error updating record in table ""NORLELIA_Settings"": " & ex.Message, ex)
    End Try

  End Sub

  '''Updates an existing row in the NORLELIA_Settings table.
  ''' <param name="scConnection">The SqlConnection object which provides connection to the database.</param>
  ''' <param name="aspParams">Array of SqlParameter objects which provide both column names and values to be updated.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                           ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' Updates only the columns named by the supplied parameters and leaves every other column as
    ' it was, on the caller's open connection and outside any transaction. Each parameter's name
    ' without its leading '@' is used directly as the column name, so names must match columns of
    ' NORLELIA_Settings. A name that matches no column surfaces as a server error from
    ' ExecuteNonQuery, which the Catch wraps.
    Dim lstColNameValuePairs As List(Of String) = New List(Of String)

    Try
      ' Iterate through the supplied parameters and create list of column name-value pairs
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' A name without '@' is rejected before any SQL is built. Because the Throw is inside the
        ' Try, the general Catch wraps it again, giving for example:
        ' clsDbNORLELIA_Settings.Update: Error updating record in table "NORLELIA_Settings":
        ' Parameter name missing leading '@'. Parameter: Mask.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          ' A parameter named @FooterLine1 yields [FooterLine1] = @FooterLine1. TrimStart removes
          ' every leading '@', so @@X would give column [X] bound to parameter @@X. Pairs keep the
          ' order of the array. A repeated name puts the same column twice in the SET list, which
          ' SQL Server rejects and the Catch wraps.
          lstColNameValuePairs.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' Prepare an SQL statement.
      Dim strSQL As String = "UPDATE [NORLELIA_Settings] SET " & String.Join(", ", lstColNameValuePairs.ToArray) & ""

      ' For @Mask and @ReceiptName the text is UPDATE [NORLELIA_Settings] SET [Mask] = @Mask,
      ' [ReceiptName] = @ReceiptName. With an empty array nothing follows SET, so ExecuteNonQuery
      ' fails with a syntax error that ends up wrapped in an ApplicationException.
      Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, _
                                                                            scConnection)

        ' Same 15-second limit as the typed overloads.
        cmdToExecute.CommandTimeout = 15

        ' The caller's SqlParameter objects are added as they are, so each one's SqlDbType, size
        ' and value come from the caller, and NULL must be supplied as DBNull.Value. SqlClient
        ' refuses with an ArgumentException any parameter that is still in another
        ' SqlParameterCollection.
        cmdToExecute.Parameters.AddRange(aspParams)

        ' Execute query.
        cmdToExecute.ExecuteNonQuery()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Error handling matches the typed overload, so the missing-'@' error raised above also
      ' arrives here and is wrapped with this prefix.
      Throw New ApplicationException("clsDbNORLELIA_Settings.Update: Error updating record in table ""NORLELIA_Settings"": " & ex.Message, ex)
    End Try

  End Sub

  '''Updates an existing row in the NORLELIA_Settings table.
  ''' <param name="scConnection">The SqlConnection object which provides connection to the database.</param>
  ''' <param name="stTransaction">The transaction in the scope of which the update is to be performed.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                           ByVal stTransaction As SqlClient.SqlTransaction, _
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

    ' Performs the same thirty-one-column update as the first overload, but the command is
    ' enlisted in stTransaction, so the change commits or rolls back with the caller's other work.
    ' stTransaction must belong to scConnection. The caller keeps ownership of both and decides
    ' whether to commit.
    Try
      ' The statement text is the same as in the connection-only overload. When a column is added
      ' or renamed, keep both statements in step, together with their parameter lists and the
      ' SELECT in GetDataRow.
      Const strSQL As String = "UPDATE [NORLELIA_Settings] SET " & _
                               "[Mask] = @Mask, " & _
                               "[EnableCashBack] = @EnableCashBack, " & _
                               "[EnableGratuity] = @EnableGratuity, " & _
                               "[UseRRTender] = @UseRRTender, " & _
                               "[FooterLine1] = @FooterLine1, " & _
                               "[FooterLine2] = @FooterLine2, " & _
                               "[FooterLine3] = @FooterLine3, " & _
                               "[FooterLine4] = @FooterLine4, " & _
                               "[FooterLine5] = @FooterLine5, " & _
                               "[CreditCardLine1] = @CreditCardLine1, " & _
                               "[CreditCardLine2] = @CreditCardLine2, " & _
                               "[PrintICCDebugInfo] = @PrintICCDebugInfo, " & _
                               "[MaximumNoOfUsers] = @MaximumNoOfUsers, " & _
                               "[PCCW_CCProcessingCompany1] = @PCCW_CCProcessingCompany1, " & _
                               "[PCCW_CCMerchantNo1] = @PCCW_CCMerchantNo1, " & _
                               "[PCCW_CCProcessingCompany2] = @PCCW_CCProcessingCompany2, " & _
                               "[PCCW_CCMerchantNo2] = @PCCW_CCMerchantNo2, " & _
                               "[PCCW_CCPrimaryPhone] = @PCCW_CCPrimaryPhone, " & _
                               "[PCCW_CCSecondaryPhone] = @PCCW_CCSecondaryPhone, " & _
                               "[PCCW_DCProcessingCompany1] = @PCCW_DCProcessingCompany1, " & _
                               "[PCCW_DCMerchantNo1] = @PCCW_DCMerchantNo1, " & _
                               "[PCCW_DCProcessingCompany2] = @PCCW_DCProcessingCompany2, " & _
                               "[PCCW_DCMerchantNo2] = @PCCW_DCMerchantNo2, " & _
                               "[PCCW_DCPrimaryPhone] = @PCCW_DCPrimaryPhone, " & _
                               "[PCCW_DCSecondaryPhone] = @PCCW_DCSecondaryPhone, " & _
                               "[PCCW_DCWorkingKey] = @PCCW_DCWorkingKey, " & _
                               "[PCCW_COMPortNumber] = @PCCW_COMPortNumber, " & _
                               "[PCCW_Baud] = @PCCW_Baud, " & _
                               "[PCCW_Parity] = @PCCW_Parity, " & _
                               "[PCCW_DataBits] = @PCCW_DataBits, " & _
                               "[ReceiptName] = @ReceiptName"

      ' Passing stTransaction to the constructor sets the command's Transaction. SqlClient checks
      ' when the command runs that it matches the connection's pending transaction.
      Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, _
                                                                            scConnection, _
                                                                            stTransaction)
        ' Same 15-second limit as the other overloads.
        cmdToExecute.CommandTimeout = 15

        ' Create SQL parameters and set values
        cmdToExecute.Parameters.Add("@Mask", SqlDbType.NVarChar).Value = strMask
        cmdToExecute.Parameters.Add("@EnableCashBack", SqlDbType.SmallInt).Value = shtEnableCashBack
        cmdToExecute.Parameters.Add("@EnableGratuity", SqlDbType.SmallInt).Value = shtEnableGratuity
        cmdToExecute.Parameters.Add("@UseRRTender", SqlDbType.SmallInt).Value = shtUseRRTender
        cmdToExecute.Parameters.Add("@FooterLine1", SqlDbType.NVarChar).Value = strFooterLine1
        cmdToExecute.Parameters.Add("@FooterLine2", SqlDbType.NVarChar).Value = strFooterLine2
        cmdToExecute.Parameters.Add("@FooterLine3", SqlDbType.NVarChar).Value = strFooterLine3
        cmdToExecute.Parameters.Add("@FooterLine4", SqlDbType.NVarChar).Value = strFooterLine4
        cmdToExecute.Parameters.Add("@FooterLine5", SqlDbType.NVarChar).Value = strFooterLine5
        cmdToExecute.Parameters.Add("@CreditCardLine1", SqlDbType.NVarChar).Value = strCreditCardLine1
        cmdToExecute.Parameters.Add("@CreditCardLine2", SqlDbType.NVarChar).Value = strCreditCardLine2
        cmdToExecute.Parameters.Add("@PrintICCDebugInfo", SqlDbType.SmallInt).Value = shtPrintICCDebugInfo
        cmdToExecute.Parameters.Add("@MaximumNoOfUsers", SqlDbType.Int).Value = intMaximumNoOfUsers
        ' NULL handling is the same as in the first overload: an unset Int32? or a Nothing string
        ' from this point on becomes DBNull.Value.
        If Not intPCCW_CCProcessingCompany1.HasValue Then
          cmdToExecute.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCProcessingCompany1", SqlDbType.Int).Value = intPCCW_CCProcessingCompany1.Value
        End If
        If strPCCW_CCMerchantNo1 Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo1
        End If
        If Not intPCCW_CCProcessingCompany2.HasValue Then
          cmdToExecute.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCProcessingCompany2", SqlDbType.Int).Value = intPCCW_CCProcessingCompany2.Value
        End If
        If strPCCW_CCMerchantNo2 Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_CCMerchantNo2
        End If
        If strPCCW_CCPrimaryPhone Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCPrimaryPhone
        End If
        If strPCCW_CCSecondaryPhone Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_CCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_CCSecondaryPhone
        End If
        If Not intPCCW_DCProcessingCompany1.HasValue Then
          cmdToExecute.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCProcessingCompany1", SqlDbType.Int).Value = intPCCW_DCProcessingCompany1.Value
        End If
        If strPCCW_DCMerchantNo1 Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCMerchantNo1", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo1
        End If
        If Not intPCCW_DCProcessingCompany2.HasValue Then
          cmdToExecute.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCProcessingCompany2", SqlDbType.Int).Value = intPCCW_DCProcessingCompany2.Value
        End If
        If strPCCW_DCMerchantNo2 Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCMerchantNo2", SqlDbType.NVarChar).Value = strPCCW_DCMerchantNo2
        End If
        If strPCCW_DCPrimaryPhone Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCPrimaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCPrimaryPhone
        End If
        If strPCCW_DCSecondaryPhone Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCSecondaryPhone", SqlDbType.NVarChar).Value = strPCCW_DCSecondaryPhone
        End If
        If strPCCW_DCWorkingKey Is Nothing Then
          cmdToExecute.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = System.DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@PCCW_DCWorkingKey", SqlDbType.NVarChar).Value = strPCCW_DCWorkingKey
        End If
        ' The serial settings are non-nullable Int16 here as well, so these columns always get a
        ' number.
        cmdToExecute.Parameters.Add("@PCCW_COMPortNumber", SqlDbType.SmallInt).Value = shtPCCW_COMPortNumber
        cmdToExecute.Parameters.Add("@PCCW_Baud", SqlDbType.SmallInt).Value = shtPCCW_Baud
        cmdToExecute.Parameters.Add("@PCCW_Parity", SqlDbType.SmallInt).Value = shtPCCW_Parity
        cmdToExecute.Parameters.Add("@PCCW_DataBits", SqlDbType.SmallInt).Value = shtPCCW_DataBits
        cmdToExecute.Parameters.Add("@ReceiptName", SqlDbType.NVarChar).Value = strReceiptName

        ' Execute query.
        cmdToExecute.ExecuteNonQuery()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' Passed on unchanged so a thread abort is not reported as a database error.
      Throw
    Catch ex As Exception
      ' A rollback of stTransaction is left to the caller. Only the exception is wrapped.
      Throw New ApplicationException("clsDbNORLELIA_Settings.Update: Error updating record in table ""NORLELIA_Settings"": " & ex.Message, ex)
    End Try

  End Sub

  '''Updates an existing row in the NORLELIA_Settings table.
  ''' <param name="scConnection">The SqlConnection object which provides connection to the database.</param>
  ''' <param name="stTransaction">The transaction in the scope of which the update is to be performed.</param>
  ''' <param name="aspParams">Array of SqlParameter objects which provide both column names and values to be updated.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                           ByVal stTransaction As SqlClient.SqlTransaction, _
                           ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' Performs a partial update inside the caller's transaction. The SET list is built from the
    ' parameter names in the same way as in the connection-only ParamArray overload, so the same
    ' rules on '@', duplicate names and an empty array apply, and the command is then enlisted in
    ' stTransaction.
    Dim lstColNameValuePairs As List(Of String) = New List(Of String)

    Try
      ' Iterate through the supplied parameters and create list of column name-value pairs
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          ' Raised inside the Try, so the message reaching the caller carries the Update prefix in
          ' front of this text.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          ' @EnableGratuity becomes [EnableGratuity] = @EnableGratuity.
          lstColNameValuePairs.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' Prepare an SQL statement.
      Dim strSQL As String = "UPDATE [NORLELIA_Settings] SET " & String.Join(", ", lstColNameValuePairs.ToArray) & ""

      ' stTransaction must be the pending transaction on scConnection, otherwise SqlClient refuses
      ' to run the command.
      Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, _
                                                                            scConnection, _
                                                                            stTransaction)

        ' Same 15-second limit as the other overloads.
        cmdToExecute.CommandTimeout = 15

        ' The caller's parameters are bound unchanged, so they carry their own types and their own
        ' DBNull values.
        cmdToExecute.Parameters.AddRange(aspParams)

        ' Execute query.
        cmdToExecute.ExecuteNonQuery()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Failures are wrapped in the same ApplicationException form as the other overloads.
      Throw New ApplicationException("clsDbNORLELIA_Settings.Update: Error updating record in table ""NORLELIA_Settings"": " & ex.Message, ex)
    End Try

  End Sub

  '''Returns a single NORLELIA_SettingsRow object.
  Friend Shared Function GetDataRow() As clsDrNORLELIA_Settings

    ' Reads the settings over a connection of its own, so it takes no connection or transaction
    ' from the caller. The result is Nothing until a row is found.
    Dim drReturn As clsDrNORLELIA_Settings = Nothing

    Try
      ' The column list mirrors the SET list of the typed Update overloads, so a column added
      ' there must also be selected here to be read back.
      Dim strSQL As String = "SELECT " & _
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
                             "[ReceiptName] " & _
                             "FROM [NORLELIA_Settings]"

      ' This connection is created, opened and disposed inside the method, so callers need no open
      ' connection of their own.
      Using cnToRMS As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        ' Opened before Fill. SqlDataAdapter.Fill would otherwise open and close the connection
        ' itself.
        cnToRMS.Open()

        Using cmdToSelect As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, _
                                                                             cnToRMS)
          ' Same 15-second limit as the Update methods.
          cmdToSelect.CommandTimeout = 15

          Using daSettings As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToSelect)

            ' Fill a data table.
            Using dtSettings As clsDbNORLELIA_Settings.clsDtNORLELIA_Settings = New clsDbNORLELIA_Settings.clsDtNORLELIA_Settings

              ' Fill loads every row returned and matches the result columns to the table's
              ' columns by name.
              daSettings.Fill(dtSettings)

              ' An empty table leaves drReturn as Nothing, so callers must test for Nothing. With
              ' several rows only the first is kept, and because the query has no ORDER BY, SQL
              ' Server does not promise which row comes first.
              If dtSettings.Rows.Count > 0 Then
                drReturn = dtSettings.Rows(0)
              End If

            End Using

          End Using

        End Using

        ' Close runs only on the success path. If Fill throws, the Using block still disposes the
        ' connection.
        cnToRMS.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Covers failures to open the connection, run the query or fill the table, and adds the
      ' GetDataRow prefix with the original kept as InnerException.
      Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataRow: Error retrieving data from table ""NORLELIA_Settings"": " & ex.Message, ex)
    End Try

    ' Reached only when no exception was raised. The value is the first row read, or Nothing for
    ' an empty table.
    Return drReturn

  End Function

End Class
