Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_AccountHistory

#Region " SQL Update Row "

    ''' <summary>
    ''' Update the row with the given ID in the NORLELIA_AccountHistory table.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object.</param>
    ''' <param name="intID">A value to assign to ID.</param>
    ''' <param name="intCashierID">A value to assign to CashierID, or null.</param>
    ''' <param name="intCustomerID">A value to assign to CustomerID, or null.</param>
    ''' <param name="intTransactionNumber">A value to assign to TransactionNumber, or null.</param>
    ''' <param name="intTransactionType">A value to assign to TransactionType, or null.</param>
    ''' <param name="dtTime">A value to assign to Time, or null.</param>
    ''' <param name="strAccountNumber">A value to assign to AccountNumber, or null.</param>
    ''' <param name="strExpiryDate">A value to assign to ExpiryDate, or null.</param>
    ''' <param name="decAmount">A value to assign to Amount, or null.</param>
    ''' <param name="decGratuity">A value to assign to Gratuity, or null.</param>
    ''' <param name="decCashBack">A value to assign to CashBack, or null.</param>
    ''' <param name="strStreet">A value to assign to Street, or null.</param>
    ''' <param name="strZip">A value to assign to Zip, or null.</param>
    ''' <param name="strResultCode">A value to assign to ResultCode, or null.</param>
    ''' <param name="strAVSResultCode">A value to assign to AVSResultCode, or null.</param>
    ''' <param name="strCVVResultCode">A value to assign to CVVResultCode, or null.</param>
    ''' <param name="strCustomText1">A value to assign to CustomText1, or null.</param>
    ''' <param name="strCustomText2">A value to assign to CustomText2, or null.</param>
    ''' <param name="strCustomText3">A value to assign to CustomText3, or null.</param>
    ''' <param name="strCustomText4">A value to assign to CustomText4, or null.</param>
    ''' <param name="strCustomText5">A value to assign to CustomText5, or null.</param>
    ''' <param name="dblCustomNumber1">A value to assign to CustomNumber1, or null.</param>
    ''' <param name="dblCustomNumber2">A value to assign to CustomNumber2, or null.</param>
    ''' <param name="dblCustomNumber3">A value to assign to CustomNumber3, or null.</param>
    ''' <param name="dblCustomNumber4">A value to assign to CustomNumber4, or null.</param>
    ''' <param name="dblCustomNumber5">A value to assign to CustomNumber5, or null.</param>
    ''' <param name="shtCustomStatus">A value to assign to CustomStatus, or null.</param>
    ''' <param name="strSignature">A value to assign to Signature, or null.</param>
    ''' <param name="dtLastUpdated">A value to assign to LastUpdated, or null.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal intCashierID As System.Nullable(Of Integer), ByVal intCustomerID As System.Nullable(Of Integer), ByVal intTransactionNumber As System.Nullable(Of Integer), ByVal intTransactionType As System.Nullable(Of Integer), ByVal dtTime As System.Nullable(Of DateTime), ByVal strAccountNumber As String, ByVal strExpiryDate As String, ByVal decAmount As System.Nullable(Of Decimal), ByVal decGratuity As System.Nullable(Of Decimal), ByVal decCashBack As System.Nullable(Of Decimal), ByVal strStreet As String, ByVal strZip As String, ByVal strResultCode As String, ByVal strAVSResultCode As String, ByVal strCVVResultCode As String, ByVal strCustomText1 As String, ByVal strCustomText2 As String, ByVal strCustomText3 As String, ByVal strCustomText4 As String, ByVal strCustomText5 As String, ByVal dblCustomNumber1 As System.Nullable(Of Double), ByVal dblCustomNumber2 As System.Nullable(Of Double), ByVal dblCustomNumber3 As System.Nullable(Of Double), ByVal dblCustomNumber4 As System.Nullable(Of Double), ByVal dblCustomNumber5 As System.Nullable(Of Double), ByVal shtCustomStatus As System.Nullable(Of Short), ByVal strSignature As String, ByVal dtLastUpdated As System.Nullable(Of DateTime))
        ' The statement sets all 29 columns from the parameters, so a field passed as null is
        ' written as NULL, not left unchanged. To change only some columns, use the ParamArray
        ' overload.
        Const strSql As String = "UPDATE [NORLELIA_AccountHistory] SET [ID] = @ID, [CashierID] = @CashierID, [CustomerID] = @CustomerID, [TransactionNumber] = @TransactionNumber, [TransactionType] = @TransactionType, [Time] = @Time, [AccountNumber] = @AccountNumber, [ExpiryDate] = @ExpiryDate, [Amount] = @Amount, [Gratuity] = @Gratuity, [CashBack] = @CashBack, [Street] = @Street, [Zip] = @Zip, [ResultCode] = @ResultCode, [AVSResultCode] = @AVSResultCode, [CVVResultCode] = @CVVResultCode, [CustomText1] = @CustomText1, [CustomText2] = @CustomText2, [CustomText3] = @CustomText3, [CustomText4] = @CustomText4, [CustomText5] = @CustomText5, [CustomNumber1] = @CustomNumber1, [CustomNumber2] = @CustomNumber2, [CustomNumber3] = @CustomNumber3, [CustomNumber4] = @CustomNumber4, [CustomNumber5] = @CustomNumber5, [CustomStatus] = @CustomStatus, [Signature] = @Signature, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

        Try
            ' scConnection belongs to the caller and must already be open. This method neither
            ' opens nor closes it.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' The limit is 15 seconds, half the 30-second default. A slower update raises a
                ' timeout, which is wrapped below like any other error.
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' A parameter whose Value is Nothing counts as not supplied, and the command then
                ' fails. A null input is therefore sent as DBNull.Value so that the column is
                ' written as SQL NULL.
                If intCashierID Is Nothing Then
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                End If
                If intCustomerID Is Nothing Then
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                End If
                If intTransactionNumber Is Nothing Then
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                End If
                If intTransactionType Is Nothing Then
                    scCommand.Parameters.Add("@TransactionType", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionType", SqlDbType.Int).Value = intTransactionType
                End If
                ' The SQL datetime type has a narrower range than DateTime, so values outside it,
                ' such as DateTime.MinValue, fail when the command runs.
                If dtTime Is Nothing Then
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                End If
                ' The NVarChar parameters give no size, so the size comes from each value's
                ' length. An empty string is still written as an empty string, not as NULL; only
                ' Nothing becomes NULL.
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
                ' Money keeps four decimal places, so a Decimal with more places does not reach
                ' the column as passed. For example, 12.34567 cannot be stored exactly.
                If decAmount Is Nothing Then
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                End If
                If decGratuity Is Nothing Then
                    scCommand.Parameters.Add("@Gratuity", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Gratuity", SqlDbType.Money).Value = decGratuity
                End If
                If decCashBack Is Nothing Then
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
                If dblCustomNumber1 Is Nothing Then
                    scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                End If
                If dblCustomNumber2 Is Nothing Then
                    scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                End If
                If dblCustomNumber3 Is Nothing Then
                    scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                End If
                If dblCustomNumber4 Is Nothing Then
                    scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                End If
                If dblCustomNumber5 Is Nothing Then
                    scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                End If
                ' A Short always fits SmallInt, since both cover -32768 to 32767.
                If shtCustomStatus Is Nothing Then
                    scCommand.Parameters.Add("@CustomStatus", SqlDbType.SmallInt).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomStatus", SqlDbType.SmallInt).Value = shtCustomStatus
                End If
                If strSignature Is Nothing Then
                    scCommand.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature
                End If
                If dtLastUpdated Is Nothing Then
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                End If

                scCommand.ExecuteNonQuery()
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            ' Without this, the general Catch below would wrap a thread abort in an
            ' ApplicationException. Rethrowing keeps the abort's own type.
            Throw
        Catch Ex As Exception
            ' Every failure leaves as an ApplicationException naming the method and table, with
            ' the original error kept as InnerException.
            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.Update: Error updating record in table ""NORLELIA_AccountHistory"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Update the rows in the NORLELIA_AccountHistory table using the SqlParameters passed.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object.</param>
    ''' <param name="aspParams">The SqlParameters to use to update the rows.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        ' Only the columns named by the passed parameters are set; every other column keeps its
        ' value.
        Dim lstUpdateStatementParams As New List(Of String)
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' This check runs before any SQL is built, so a bad name stops the whole update.
                ' Because it is thrown inside the Try, it is caught below and wrapped a second
                ' time.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The parameter name minus its leading '@' becomes the column name, so each name
                ' must match a column exactly. For example, "@Amount" gives "[Amount] = @Amount".
                ' Two parameters with the same name put one column twice in the SET list, and the
                ' server rejects the statement.
                lstUpdateStatementParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' If aspParams is empty, the statement ends at "SET " and fails on the server. That
            ' error comes back wrapped in the ApplicationException below.
            Dim strSql As String = "UPDATE [NORLELIA_AccountHistory] SET " & String.Join(", ", lstUpdateStatementParams.ToArray) & If(lstUpdateStatementParams.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' scConnection belongs to the caller and must already be open. This method neither
            ' opens nor closes it.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' The limit is 15 seconds, half the 30-second default. A slower update raises a
                ' timeout, which is wrapped below like any other error.
                scCommand.CommandTimeout = 15

                ' A SqlParameter can belong to only one command's collection at a time. Reusing
                ' these same parameter objects in another command throws.
                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            ' Without this, the general Catch below would wrap a thread abort in an
            ' ApplicationException. Rethrowing keeps the abort's own type.
            Throw
        Catch Ex As Exception
            ' Every failure leaves as an ApplicationException naming the method and table, with
            ' the original error kept as InnerException.
            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.Update: Error updating record in table ""NORLELIA_AccountHistory"": " & Ex.Message, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Update the row with the given ID in the NORLELIA_AccountHistory table within the specified
    ''' transaction.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object that will apply to this operation.</param>
    ''' <param name="intID">A value to assign to ID.</param>
    ''' <param name="intCashierID">A value to assign to CashierID, or null.</param>
    ''' <param name="intCustomerID">A value to assign to CustomerID, or null.</param>
    ''' <param name="intTransactionNumber">A value to assign to TransactionNumber, or null.</param>
    ''' <param name="intTransactionType">A value to assign to TransactionType, or null.</param>
    ''' <param name="dtTime">A value to assign to Time, or null.</param>
    ''' <param name="strAccountNumber">A value to assign to AccountNumber, or null.</param>
    ''' <param name="strExpiryDate">A value to assign to ExpiryDate, or null.</param>
    ''' <param name="decAmount">A value to assign to Amount, or null.</param>
    ''' <param name="decGratuity">A value to assign to Gratuity, or null.</param>
    ''' <param name="decCashBack">A value to assign to CashBack, or null.</param>
    ''' <param name="strStreet">A value to assign to Street, or null.</param>
    ''' <param name="strZip">A value to assign to Zip, or null.</param>
    ''' <param name="strResultCode">A value to assign to ResultCode, or null.</param>
    ''' <param name="strAVSResultCode">A value to assign to AVSResultCode, or null.</param>
    ''' <param name="strCVVResultCode">A value to assign to CVVResultCode, or null.</param>
    ''' <param name="strCustomText1">A value to assign to CustomText1, or null.</param>
    ''' <param name="strCustomText2">A value to assign to CustomText2, or null.</param>
    ''' <param name="strCustomText3">A value to assign to CustomText3, or null.</param>
    ''' <param name="strCustomText4">A value to assign to CustomText4, or null.</param>
    ''' <param name="strCustomText5">A value to assign to CustomText5, or null.</param>
    ''' <param name="dblCustomNumber1">A value to assign to CustomNumber1, or null.</param>
    ''' <param name="dblCustomNumber2">A value to assign to CustomNumber2, or null.</param>
    ''' <param name="dblCustomNumber3">A value to assign to CustomNumber3, or null.</param>
    ''' <param name="dblCustomNumber4">A value to assign to CustomNumber4, or null.</param>
    ''' <param name="dblCustomNumber5">A value to assign to CustomNumber5, or null.</param>
    ''' <param name="shtCustomStatus">A value to assign to CustomStatus, or null.</param>
    ''' <param name="strSignature">A value to assign to Signature, or null.</param>
    ''' <param name="dtLastUpdated">A value to assign to LastUpdated, or null.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal intCashierID As System.Nullable(Of Integer), ByVal intCustomerID As System.Nullable(Of Integer), ByVal intTransactionNumber As System.Nullable(Of Integer), ByVal intTransactionType As System.Nullable(Of Integer), ByVal dtTime As System.Nullable(Of DateTime), ByVal strAccountNumber As String, ByVal strExpiryDate As String, ByVal decAmount As System.Nullable(Of Decimal), ByVal decGratuity As System.Nullable(Of Decimal), ByVal decCashBack As System.Nullable(Of Decimal), ByVal strStreet As String, ByVal strZip As String, ByVal strResultCode As String, ByVal strAVSResultCode As String, ByVal strCVVResultCode As String, ByVal strCustomText1 As String, ByVal strCustomText2 As String, ByVal strCustomText3 As String, ByVal strCustomText4 As String, ByVal strCustomText5 As String, ByVal dblCustomNumber1 As System.Nullable(Of Double), ByVal dblCustomNumber2 As System.Nullable(Of Double), ByVal dblCustomNumber3 As System.Nullable(Of Double), ByVal dblCustomNumber4 As System.Nullable(Of Double), ByVal dblCustomNumber5 As System.Nullable(Of Double), ByVal shtCustomStatus As System.Nullable(Of Short), ByVal strSignature As String, ByVal dtLastUpdated As System.Nullable(Of DateTime))
        ' The statement sets all 29 columns from the parameters, so a field passed as null is
        ' written as NULL, not left unchanged. To change only some columns, use the ParamArray
        ' overload.
        Const strSql As String = "UPDATE [NORLELIA_AccountHistory] SET [ID] = @ID, [CashierID] = @CashierID, [CustomerID] = @CustomerID, [TransactionNumber] = @TransactionNumber, [TransactionType] = @TransactionType, [Time] = @Time, [AccountNumber] = @AccountNumber, [ExpiryDate] = @ExpiryDate, [Amount] = @Amount, [Gratuity] = @Gratuity, [CashBack] = @CashBack, [Street] = @Street, [Zip] = @Zip, [ResultCode] = @ResultCode, [AVSResultCode] = @AVSResultCode, [CVVResultCode] = @CVVResultCode, [CustomText1] = @CustomText1, [CustomText2] = @CustomText2, [CustomText3] = @CustomText3, [CustomText4] = @CustomText4, [CustomText5] = @CustomText5, [CustomNumber1] = @CustomNumber1, [CustomNumber2] = @CustomNumber2, [CustomNumber3] = @CustomNumber3, [CustomNumber4] = @CustomNumber4, [CustomNumber5] = @CustomNumber5, [CustomStatus] = @CustomStatus, [Signature] = @Signature, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

        Try
            ' While the connection has a pending transaction, a command without that transaction
            ' throws on execute. stTransaction must therefore be the transaction open on
            ' scConnection.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
                ' A parameter whose Value is Nothing counts as not supplied, and the command then
                ' fails. A null input is therefore sent as DBNull.Value so that the column is
                ' written as SQL NULL.
                If intCashierID Is Nothing Then
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                End If
                If intCustomerID Is Nothing Then
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                End If
                If intTransactionNumber Is Nothing Then
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                End If
                If intTransactionType Is Nothing Then
                    scCommand.Parameters.Add("@TransactionType", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionType", SqlDbType.Int).Value = intTransactionType
                End If
                ' The SQL datetime type has a narrower range than DateTime, so values outside it,
                ' such as DateTime.MinValue, fail when the command runs.
                If dtTime Is Nothing Then
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                End If
                ' The NVarChar parameters give no size, so the size comes from each value's
                ' length. An empty string is still written as an empty string, not as NULL; only
                ' Nothing becomes NULL.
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
                ' Money keeps four decimal places, so a Decimal with more places does not reach
                ' the column as passed. For example, 12.34567 cannot be stored exactly.
                If decAmount Is Nothing Then
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                End If
                If decGratuity Is Nothing Then
                    scCommand.Parameters.Add("@Gratuity", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Gratuity", SqlDbType.Money).Value = decGratuity
                End If
                If decCashBack Is Nothing Then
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
                If dblCustomNumber1 Is Nothing Then
                    scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
                End If
                If dblCustomNumber2 Is Nothing Then
                    scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
                End If
                If dblCustomNumber3 Is Nothing Then
                    scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
                End If
                If dblCustomNumber4 Is Nothing Then
                    scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
                End If
                If dblCustomNumber5 Is Nothing Then
                    scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
                End If
                ' A Short always fits SmallInt, since both cover -32768 to 32767.
                If shtCustomStatus Is Nothing Then
                    scCommand.Parameters.Add("@CustomStatus", SqlDbType.SmallInt).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@CustomStatus", SqlDbType.SmallInt).Value = shtCustomStatus
                End If
                If strSignature Is Nothing Then
                    scCommand.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature
                End If
                If dtLastUpdated Is Nothing Then
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                End If

                scCommand.ExecuteNonQuery()
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            ' Without this, the general Catch below would wrap a thread abort in an
            ' ApplicationException. Rethrowing keeps the abort's own type.
            Throw
        Catch Ex As Exception
            ' Every failure leaves as an ApplicationException naming the method and table, with
            ' the original error kept as InnerException.
            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.Update: Error updating record in table ""NORLELIA_AccountHistory"": " & Ex.Message, Ex)
        End Try

    End Sub
    ''' <summary>
    ''' Update the rows in the NORLELIA_AccountHistory table using the SqlParameters passed within the specified transaction.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object that will apply to this operation.</param>
    ''' <param name="aspParams">The SqlParameters to use to update the rows.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        ' Only the columns named by the passed parameters are set; every other column keeps its
        ' value.
        Dim lstUpdateStatementParams As New List(Of String)
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' This check runs before any SQL is built, so a bad name stops the whole update.
                ' Because it is thrown inside the Try, it is caught below and wrapped a second
                ' time.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The parameter name minus its leading '@' becomes the column name, so each name
                ' must match a column exactly. For example, "@CustomStatus" gives "[CustomStatus]
                ' = @CustomStatus". Two parameters with the same name put one column twice in the
                ' SET list, and the server rejects the statement.
                lstUpdateStatementParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' If aspParams is empty, the statement ends at "SET " and fails on the server. That
            ' error comes back wrapped in the ApplicationException below.
            Dim strSql As String = "UPDATE [NORLELIA_AccountHistory] SET " & String.Join(", ", lstUpdateStatementParams.ToArray) & If(lstUpdateStatementParams.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' While the connection has a pending transaction, a command without that transaction
            ' throws on execute. stTransaction must therefore be the transaction open on
            ' scConnection.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' A SqlParameter can belong to only one command's collection at a time. Reusing
                ' these same parameter objects in another command throws.
                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            ' Without this, the general Catch below would wrap a thread abort in an
            ' ApplicationException. Rethrowing keeps the abort's own type.
            Throw
        Catch Ex As Exception
            ' Every failure leaves as an ApplicationException naming the method and table, with
            ' the original error kept as InnerException.
            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.Update: Error updating record in table ""NORLELIA_AccountHistory"": " & Ex.Message, Ex)
        End Try
    End Sub

#End Region

#Region " SQL Get Data Row "

    ''' <summary>
    ''' Get the first row of the NORLELIA_AccountHistory table.
    ''' </summary>
    ''' <returns>The first row, or Nothing if the table is empty.</returns>
    Friend Shared Function GetDataRow() As clsDrNORLELIA_AccountHistory
        ' drRow stays Nothing unless a row is found, so an empty table returns Nothing instead of
        ' throwing.
        Dim drRow As clsDrNORLELIA_AccountHistory = Nothing

        Try
            ' There is no ORDER BY, so which row comes back as the first one is up to the server.
            Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

            ' This method opens its own connection from the settings instead of taking one from
            ' the caller. It therefore never reads inside a caller's transaction and does not see
            ' that transaction's uncommitted changes.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtTable As New clsDtNORLELIA_AccountHistory()
                            ' Fill adds to the table every row the query returns, although only
                            ' the first one is kept.
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                ' The cast relies on the typed table creating its rows as
                                ' clsDrNORLELIA_AccountHistory; any other row type would throw here.
                                ' An empty table leaves drRow as Nothing, and Nothing is what the
                                ' caller gets.
                                drRow = DirectCast(dtTable.Rows(0), clsDrNORLELIA_AccountHistory)
                            End If
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            ' Without this, the general Catch below would wrap a thread abort in an
            ' ApplicationException. Rethrowing keeps the abort's own type.
            Throw
        Catch Ex As Exception
            ' Every failure leaves as an ApplicationException naming the method and table, with
            ' the original error kept as InnerException. This includes a failure to open the
            ' connection.
            Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataRow: Error retrieving data from table ""NORLELIA_AccountHistory"": " & Ex.Message, Ex)
        End Try

        Return drRow
    End Function

#End Region

End Class
