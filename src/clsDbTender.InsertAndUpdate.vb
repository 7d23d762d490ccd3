' Shared methods that write rows of the SQL Server Tender table: two inserts and four updates,
' each as one parameterized statement. The insert overloads run on the caller's open connection
' and transaction. One lets the server assign the ID and reads it back with SELECT @@Identity
' inside the same transaction; the other writes an ID the caller supplies. The update overloads
' either open their own connection from Settings.RmsConnectionString or use the caller's
' connection, and they either set every column or build the SET list from the names of
' SqlParameters the caller passes. Each method lets ThreadAbortException through unchanged and
' wraps any other failure in an ApplicationException that names the method and keeps the original
' as InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTender

#Region "Insert"

	''' <summary>
	''' Inserts a record into the Tender table.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	  ByVal intHQID As Integer, ByVal blnPreventOverTendering As Boolean, ByVal intVerificationType As Integer, ByVal blnVerifyViaEDC As Boolean, _
	  ByVal strDescription As String, ByVal shtAdditionalDetailType As Short, ByVal blnPrinterValidation As Boolean, _
	  ByVal strValidationLine1 As String, ByVal strValidationLine2 As String, ByVal strValidationLine3 As String, _
	  ByVal strGLAccount As String, ByVal shtScanCode As Short, ByVal decRoundToValue As Decimal, _
	  ByVal strCode As String, ByVal decMaximumAmount As Decimal, ByVal blnDoNotPopCashDrawer As Boolean, _
	  ByVal intCurrencyID As Integer, ByVal intDisplayOrder As Integer, ByVal strValidationMask As String, _
	  ByVal blnSignatureRequired As Boolean, ByVal blnAllowMultipleEntries As Boolean, ByVal decDebitSurcharge As Decimal, ByVal blnSupportCashBack As Boolean, ByVal decCashBackLimit As Decimal, ByVal decCashBackFee As Decimal, _
	  ByVal blnInactive As Boolean) As Integer

		' Everything that can fail, including the identity read and its conversion, sits inside
		' this Try so the caller sees one exception type.
		Try
			Dim strSQL As String

			' The column list and the VALUES list must stay in the same order. [ID] is left out
			' here, and the method reads the identity value back after the INSERT.
			strSQL = "INSERT INTO [Tender] " & _
			  "([HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], " & _
			  "[Description], [AdditionalDetailType], [PrinterValidation], " & _
			  "[ValidationLine1], [ValidationLine2], [ValidationLine3], " & _
			  "[GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DoNotPopCashDrawer], " & _
			  "[CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive]) " & _
			  "VALUES " & _
			  "(@HQID, @PreventOverTendering, @VerificationType, @VerifyViaEDC, " & _
			  "@Description, @AdditionalDetailType, @PrinterValidation, " & _
			  "@ValidationLine1, @ValidationLine2, @ValidationLine3, " & _
			  "@GLAccount, @ScanCode, @RoundToValue, @Code, @MaximumAmount, @DoNotPopCashDrawer, " & _
			  "@CurrencyID, @DisplayOrder, @ValidationMask, @SignatureRequired, @AllowMultipleEntries, @DebitSurcharge, @SupportCashBack, @CashBackLimit, @CashBackFee, @Inactive)"
			' The command is bound to the caller's connection and transaction. The connection must
			' already be open. If it has a pending local transaction, stTransaction must be that
			' transaction, or ExecuteNonQuery throws InvalidOperationException.
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' After 15 seconds the statement is cancelled and a SqlException is raised, which
				' the general handler below wraps.
				scCommand.CommandTimeout = 15

				' Parameters are matched to the SQL text by name, not by position, so the order of
				' these Add calls does not matter. NVarChar parameters carry no size, so the
				' length is taken from each string value.
				scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				scCommand.Parameters.Add("@PreventOverTendering", SqlDbType.Bit).Value = blnPreventOverTendering
				scCommand.Parameters.Add("@VerificationType", SqlDbType.Int).Value = intVerificationType
				scCommand.Parameters.Add("@VerifyViaEDC", SqlDbType.Bit).Value = blnVerifyViaEDC
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				scCommand.Parameters.Add("@AdditionalDetailType", SqlDbType.SmallInt).Value = shtAdditionalDetailType
				scCommand.Parameters.Add("@PrinterValidation", SqlDbType.Bit).Value = blnPrinterValidation
				scCommand.Parameters.Add("@ValidationLine1", SqlDbType.NVarChar).Value = strValidationLine1
				scCommand.Parameters.Add("@ValidationLine2", SqlDbType.NVarChar).Value = strValidationLine2
				scCommand.Parameters.Add("@ValidationLine3", SqlDbType.NVarChar).Value = strValidationLine3
				scCommand.Parameters.Add("@GLAccount", SqlDbType.NVarChar).Value = strGLAccount
				scCommand.Parameters.Add("@ScanCode", SqlDbType.SmallInt).Value = shtScanCode
				scCommand.Parameters.Add("@RoundToValue", SqlDbType.Money).Value = decRoundToValue
				scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				scCommand.Parameters.Add("@MaximumAmount", SqlDbType.Money).Value = decMaximumAmount
				scCommand.Parameters.Add("@DoNotPopCashDrawer", SqlDbType.Bit).Value = blnDoNotPopCashDrawer
				scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
				scCommand.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
				scCommand.Parameters.Add("@ValidationMask", SqlDbType.NVarChar).Value = strValidationMask
				scCommand.Parameters.Add("@SignatureRequired", SqlDbType.Bit).Value = blnSignatureRequired
				scCommand.Parameters.Add("@AllowMultipleEntries", SqlDbType.Bit).Value = blnAllowMultipleEntries
				scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
				scCommand.Parameters.Add("@SupportCashBack", SqlDbType.Bit).Value = blnSupportCashBack
				scCommand.Parameters.Add("@CashBackLimit", SqlDbType.Money).Value = decCashBackLimit
				scCommand.Parameters.Add("@CashBackFee", SqlDbType.Money).Value = decCashBackFee
				scCommand.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				' The affected-row count is not checked. A failed insert surfaces only as an
				' exception.
				scCommand.ExecuteNonQuery()
			End Using
			' @@IDENTITY returns the last identity value created in this connection's session, in
			' any scope. Running it in a separate batch on the same connection and transaction
			' yields the Tender row's ID only if nothing else, such as a trigger, created an
			' identity value after the INSERT.
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' @@IDENTITY comes back as a Decimal, so CInt converts it; for example, 42D
				' becomes 42. If the result is DBNull, CInt throws InvalidCastException, and a
				' value above Integer.MaxValue throws OverflowException. Both are wrapped below.
				Return CInt(scCommand.ExecuteScalar)
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' This handler is listed before the general one so that an aborting thread gets its
			' original exception back rather than an ApplicationException.
			Throw
		Catch ex As Exception
			' SQL errors, timeouts, a closed connection and cast failures all arrive here. The
			' original message is appended to the new message and the original exception is kept
			' as InnerException.
			Throw New ApplicationException("clsDbTender.Insert: Error inserting record to table ""Tender"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Inserts a record into the Tender table.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	  ByVal intHQID As Integer, ByVal blnPreventOverTendering As Boolean, ByVal intVerificationType As Integer, ByVal blnVerifyViaEDC As Boolean, _
	  ByVal intID As Integer, ByVal strDescription As String, ByVal shtAdditionalDetailType As Short, ByVal blnPrinterValidation As Boolean, _
	  ByVal strValidationLine1 As String, ByVal strValidationLine2 As String, ByVal strValidationLine3 As String, _
	  ByVal strGLAccount As String, ByVal shtScanCode As Short, ByVal decRoundToValue As Decimal, _
	  ByVal strCode As String, ByVal decMaximumAmount As Decimal, ByVal blnDoNotPopCashDrawer As Boolean, _
	  ByVal intCurrencyID As Integer, ByVal intDisplayOrder As Integer, ByVal strValidationMask As String, _
	  ByVal blnSignatureRequired As Boolean, ByVal blnAllowMultipleEntries As Boolean, ByVal decDebitSurcharge As Decimal, ByVal blnSupportCashBack As Boolean, ByVal decCashBackLimit As Decimal, ByVal decCashBackFee As Decimal, _
	  ByVal blnInactive As Boolean)

		' Same statement as the identity-returning overload, except the caller supplies [ID]
		' explicitly, so nothing is read back afterwards.
		Try
			Dim strSQL As String

			' If [ID] is an identity column, the server accepts an explicit value only while
			' IDENTITY_INSERT is ON for Tender in this session, and this method does not set it.
			' An ID already in use fails on any unique key and comes back as the wrapped
			' exception.
			strSQL = "INSERT INTO [Tender] " & _
			  "([HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], " & _
			  "[ID], [Description], [AdditionalDetailType], [PrinterValidation], " & _
			  "[ValidationLine1], [ValidationLine2], [ValidationLine3], " & _
			  "[GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DoNotPopCashDrawer], " & _
			  "[CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive]) " & _
			  "VALUES " & _
			  "(@HQID, @PreventOverTendering, @VerificationType, @VerifyViaEDC, " & _
			  "@ID, @Description, @AdditionalDetailType, @PrinterValidation, " & _
			  "@ValidationLine1, @ValidationLine2, @ValidationLine3, " & _
			  "@GLAccount, @ScanCode, @RoundToValue, @Code, @MaximumAmount, @DoNotPopCashDrawer, " & _
			  "@CurrencyID, @DisplayOrder, @ValidationMask, @SignatureRequired, @AllowMultipleEntries, @DebitSurcharge, @SupportCashBack, @CashBackLimit, @CashBackFee, @Inactive)"
			' The same connection and transaction rules apply as for the other insert: the
			' connection must be open, and it must match stTransaction.
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				scCommand.Parameters.Add("@PreventOverTendering", SqlDbType.Bit).Value = blnPreventOverTendering
				scCommand.Parameters.Add("@VerificationType", SqlDbType.Int).Value = intVerificationType
				scCommand.Parameters.Add("@VerifyViaEDC", SqlDbType.Bit).Value = blnVerifyViaEDC
				' This value is written as given; no check is made here that it is positive or
				' unused.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				scCommand.Parameters.Add("@AdditionalDetailType", SqlDbType.SmallInt).Value = shtAdditionalDetailType
				scCommand.Parameters.Add("@PrinterValidation", SqlDbType.Bit).Value = blnPrinterValidation
				scCommand.Parameters.Add("@ValidationLine1", SqlDbType.NVarChar).Value = strValidationLine1
				scCommand.Parameters.Add("@ValidationLine2", SqlDbType.NVarChar).Value = strValidationLine2
				scCommand.Parameters.Add("@ValidationLine3", SqlDbType.NVarChar).Value = strValidationLine3
				scCommand.Parameters.Add("@GLAccount", SqlDbType.NVarChar).Value = strGLAccount
				scCommand.Parameters.Add("@ScanCode", SqlDbType.SmallInt).Value = shtScanCode
				scCommand.Parameters.Add("@RoundToValue", SqlDbType.Money).Value = decRoundToValue
				scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				scCommand.Parameters.Add("@MaximumAmount", SqlDbType.Money).Value = decMaximumAmount
				scCommand.Parameters.Add("@DoNotPopCashDrawer", SqlDbType.Bit).Value = blnDoNotPopCashDrawer
				scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
				scCommand.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
				scCommand.Parameters.Add("@ValidationMask", SqlDbType.NVarChar).Value = strValidationMask
				scCommand.Parameters.Add("@SignatureRequired", SqlDbType.Bit).Value = blnSignatureRequired
				scCommand.Parameters.Add("@AllowMultipleEntries", SqlDbType.Bit).Value = blnAllowMultipleEntries
				scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
				scCommand.Parameters.Add("@SupportCashBack", SqlDbType.Bit).Value = blnSupportCashBack
				scCommand.Parameters.Add("@CashBackLimit", SqlDbType.Money).Value = decCashBackLimit
				scCommand.Parameters.Add("@CashBackFee", SqlDbType.Money).Value = decCashBackFee
				scCommand.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				' No result is returned, because the caller already knows the row's ID.
				scCommand.ExecuteNonQuery()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' The thread abort is rethrown as is, for the same reason as in the first overload.
			Throw
		Catch ex As Exception
			' Same wrapping as the first insert, with the same message prefix, so the message
			' alone does not tell which overload failed.
			Throw New ApplicationException("clsDbTender.Insert: Error inserting record to table ""Tender"": " & ex.Message, ex)
		End Try
	End Sub

#End Region

#Region "Update"

#Region "By Parameters"

	''' <summary>
	''' Updates a record in the Tender table.
	''' </summary>
	Friend Shared Sub Update(ByVal intHQID As Integer, ByVal blnPreventOverTendering As Boolean, ByVal intVerificationType As Integer, ByVal blnVerifyViaEDC As Boolean, _
	  ByVal intID As Integer, ByVal strDescription As String, ByVal shtAdditionalDetailType As Short, ByVal blnPrinterValidation As Boolean, _
	  ByVal strValidationLine1 As String, ByVal strValidationLine2 As String, ByVal strValidationLine3 As String, _
	  ByVal strGLAccount As String, ByVal shtScanCode As Short, ByVal decRoundToValue As Decimal, _
	  ByVal strCode As String, ByVal decMaximumAmount As Decimal, ByVal blnDoNotPopCashDrawer As Boolean, _
	  ByVal intCurrencyID As Integer, ByVal intDisplayOrder As Integer, ByVal strValidationMask As String, _
	  ByVal blnSignatureRequired As Boolean, ByVal blnAllowMultipleEntries As Boolean, ByVal decDebitSurcharge As Decimal, ByVal blnSupportCashBack As Boolean, ByVal decCashBackLimit As Decimal, ByVal decCashBackFee As Decimal, _
	  ByVal blnInactive As Boolean)

		' Overwrites all 26 non-key columns of one row, using a connection this method opens and
		' closes itself.
		Try
			Dim strSQL As String

			' Every column except [ID] is replaced. If no row has the given ID, zero rows are
			' updated and no error is raised, because the row count from ExecuteNonQuery is
			' ignored.
			strSQL = "UPDATE [Tender] SET " & _
			  "[HQID] = @HQID, [PreventOverTendering] = @PreventOverTendering, [VerificationType] = @VerificationType, [VerifyViaEDC] = @VerifyViaEDC, " & _
			  "[Description] = @Description, [AdditionalDetailType] = @AdditionalDetailType, [PrinterValidation] = @PrinterValidation, " & _
			  "[ValidationLine1] = @ValidationLine1, [ValidationLine2] = @ValidationLine2, [ValidationLine3] = @ValidationLine3, " & _
			  "[GLAccount] = @GLAccount, [ScanCode] = @ScanCode, [RoundToValue] = @RoundToValue, [Code] = @Code, [MaximumAmount] = @MaximumAmount, [DoNotPopCashDrawer] = @DoNotPopCashDrawer, " & _
			  "[CurrencyID] = @CurrencyID, [DisplayOrder] = @DisplayOrder, [ValidationMask] = @ValidationMask, [SignatureRequired] = @SignatureRequired, [AllowMultipleEntries] = @AllowMultipleEntries, [DebitSurcharge] = @DebitSurcharge, [SupportCashBack] = @SupportCashBack, [CashBackLimit] = @CashBackLimit, [CashBackFee] = @CashBackFee, [Inactive] = @Inactive " & _
			  "WHERE [ID] = @ID"
			' A fresh connection with no transaction means this update commits on its own and is
			' not part of any transaction the caller holds.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				' A failure to open the connection, for example a bad connection string or an
				' unreachable server, is caught and wrapped like any SQL error.
				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15

					' @ID is added first here, but only the names matter when matching parameters
					' to the statement.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					scCommand.Parameters.Add("@PreventOverTendering", SqlDbType.Bit).Value = blnPreventOverTendering
					scCommand.Parameters.Add("@VerificationType", SqlDbType.Int).Value = intVerificationType
					scCommand.Parameters.Add("@VerifyViaEDC", SqlDbType.Bit).Value = blnVerifyViaEDC
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					scCommand.Parameters.Add("@AdditionalDetailType", SqlDbType.SmallInt).Value = shtAdditionalDetailType
					scCommand.Parameters.Add("@PrinterValidation", SqlDbType.Bit).Value = blnPrinterValidation
					scCommand.Parameters.Add("@ValidationLine1", SqlDbType.NVarChar).Value = strValidationLine1
					scCommand.Parameters.Add("@ValidationLine2", SqlDbType.NVarChar).Value = strValidationLine2
					scCommand.Parameters.Add("@ValidationLine3", SqlDbType.NVarChar).Value = strValidationLine3
					scCommand.Parameters.Add("@GLAccount", SqlDbType.NVarChar).Value = strGLAccount
					scCommand.Parameters.Add("@ScanCode", SqlDbType.SmallInt).Value = shtScanCode
					scCommand.Parameters.Add("@RoundToValue", SqlDbType.Money).Value = decRoundToValue
					scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					scCommand.Parameters.Add("@MaximumAmount", SqlDbType.Money).Value = decMaximumAmount
					scCommand.Parameters.Add("@DoNotPopCashDrawer", SqlDbType.Bit).Value = blnDoNotPopCashDrawer
					scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
					scCommand.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
					scCommand.Parameters.Add("@ValidationMask", SqlDbType.NVarChar).Value = strValidationMask
					scCommand.Parameters.Add("@SignatureRequired", SqlDbType.Bit).Value = blnSignatureRequired
					scCommand.Parameters.Add("@AllowMultipleEntries", SqlDbType.Bit).Value = blnAllowMultipleEntries
					scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
					scCommand.Parameters.Add("@SupportCashBack", SqlDbType.Bit).Value = blnSupportCashBack
					scCommand.Parameters.Add("@CashBackLimit", SqlDbType.Money).Value = decCashBackLimit
					scCommand.Parameters.Add("@CashBackFee", SqlDbType.Money).Value = decCashBackFee
					scCommand.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

					' The WHERE clause limits the update to rows whose [ID] equals intID.
					scCommand.ExecuteNonQuery()
				End Using

				' End Using would also close and dispose the connection; this explicit Close just
				' releases it before leaving the block.
				scConnection.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' The thread abort is passed on without wrapping.
			Throw
		Catch ex As Exception
			' Errors from opening the connection and from executing the statement share this one
			' message.
			Throw New ApplicationException("clsDbTender.Update: Error updating record in table ""Tender"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates a record in the Tender table.
	''' </summary>
	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)

		' Built before the Try, so the list exists even if validation fails on the first
		' parameter.
		Dim lstParams As New List(Of String)
		Try
			' Each caller parameter yields one assignment; for example, "@Description" becomes
			' "[Description] = @Description". Parameter names must therefore equal Tender column
			' names, since they become the bracketed column identifiers in the SQL text.
			For Each sprmParam As SqlParameter In aspParams
				' This exception is raised inside the Try, so the caller receives it wrapped. The
				' final message is the general Update prefix followed by this text, for example
				' ending in "Parameter: Code".
				If Not sprmParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
				' TrimStart removes every leading '@', not just one, before the name is used as a
				' column identifier.
				lstParams.Add("[" & sprmParam.ParameterName.TrimStart("@"c) & "] = " & sprmParam.ParameterName)
			Next

			' With @Description and @Code passed, the text becomes "UPDATE [Tender] SET
			' [Description] = @Description, [Code] = @Code WHERE [ID] = @ID". With no parameters,
			' the SET list is empty, the server rejects the statement as a syntax error, and that
			' error is wrapped.
			Dim strSQL As String = "UPDATE [Tender] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"

			' As in the full-column overload, this runs on its own connection, outside any caller
			' transaction.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15

					' @ID is added by the method itself, so callers should not include an @ID
					' parameter in aspParams.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' A SqlParameter can belong to only one SqlParameterCollection at a time.
					' Passing a parameter that is still attached to another command makes AddRange
					' throw ArgumentException, so parameters cannot be reused across calls
					' unchanged.
					scCommand.Parameters.AddRange(aspParams)

					' Each passed parameter's SqlDbType and Value go to the server as given; no
					' types or values are checked here.
					scCommand.ExecuteNonQuery()
				End Using

				' The connection is closed here before End Using disposes it.
				scConnection.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' The thread abort is passed on without wrapping.
			Throw
		Catch ex As Exception
			' Validation failures and SQL errors share this one message prefix.
			Throw New ApplicationException("clsDbTender.Update: Error updating record in table ""Tender"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates a record in the Tender table.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intHQID As Integer, ByVal blnPreventOverTendering As Boolean, ByVal intVerificationType As Integer, ByVal blnVerifyViaEDC As Boolean, _
	  ByVal intID As Integer, ByVal strDescription As String, ByVal shtAdditionalDetailType As Short, ByVal blnPrinterValidation As Boolean, _
	  ByVal strValidationLine1 As String, ByVal strValidationLine2 As String, ByVal strValidationLine3 As String, _
	  ByVal strGLAccount As String, ByVal shtScanCode As Short, ByVal decRoundToValue As Decimal, _
	  ByVal strCode As String, ByVal decMaximumAmount As Decimal, ByVal blnDoNotPopCashDrawer As Boolean, _
	  ByVal intCurrencyID As Integer, ByVal intDisplayOrder As Integer, ByVal strValidationMask As String, _
	  ByVal blnSignatureRequired As Boolean, ByVal blnAllowMultipleEntries As Boolean, ByVal decDebitSurcharge As Decimal, ByVal blnSupportCashBack As Boolean, ByVal decCashBackLimit As Decimal, ByVal decCashBackFee As Decimal, _
	  ByVal blnInactive As Boolean)

		' Same full-column update, but on the caller's connection, which must already be open;
		' this method neither opens nor closes it. No transaction is set on the command, so if
		' that connection has a pending local transaction, ExecuteNonQuery throws
		' InvalidOperationException.
		Try
			Dim strSQL As String

			strSQL = "UPDATE [Tender] SET " & _
			  "[HQID] = @HQID, [PreventOverTendering] = @PreventOverTendering, [VerificationType] = @VerificationType, [VerifyViaEDC] = @VerifyViaEDC, " & _
			  "[Description] = @Description, [AdditionalDetailType] = @AdditionalDetailType, [PrinterValidation] = @PrinterValidation, " & _
			  "[ValidationLine1] = @ValidationLine1, [ValidationLine2] = @ValidationLine2, [ValidationLine3] = @ValidationLine3, " & _
			  "[GLAccount] = @GLAccount, [ScanCode] = @ScanCode, [RoundToValue] = @RoundToValue, [Code] = @Code, [MaximumAmount] = @MaximumAmount, [DoNotPopCashDrawer] = @DoNotPopCashDrawer, " & _
			  "[CurrencyID] = @CurrencyID, [DisplayOrder] = @DisplayOrder, [ValidationMask] = @ValidationMask, [SignatureRequired] = @SignatureRequired, [AllowMultipleEntries] = @AllowMultipleEntries, [DebitSurcharge] = @DebitSurcharge, [SupportCashBack] = @SupportCashBack, [CashBackLimit] = @CashBackLimit, [CashBackFee] = @CashBackFee, [Inactive] = @Inactive " & _
			  "WHERE [ID] = @ID"
			' The command is disposed at End Using while the caller keeps ownership of the
			' connection.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				' @ID selects the row; as before, the order of the Add calls is irrelevant.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				scCommand.Parameters.Add("@PreventOverTendering", SqlDbType.Bit).Value = blnPreventOverTendering
				scCommand.Parameters.Add("@VerificationType", SqlDbType.Int).Value = intVerificationType
				scCommand.Parameters.Add("@VerifyViaEDC", SqlDbType.Bit).Value = blnVerifyViaEDC
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				scCommand.Parameters.Add("@AdditionalDetailType", SqlDbType.SmallInt).Value = shtAdditionalDetailType
				scCommand.Parameters.Add("@PrinterValidation", SqlDbType.Bit).Value = blnPrinterValidation
				scCommand.Parameters.Add("@ValidationLine1", SqlDbType.NVarChar).Value = strValidationLine1
				scCommand.Parameters.Add("@ValidationLine2", SqlDbType.NVarChar).Value = strValidationLine2
				scCommand.Parameters.Add("@ValidationLine3", SqlDbType.NVarChar).Value = strValidationLine3
				scCommand.Parameters.Add("@GLAccount", SqlDbType.NVarChar).Value = strGLAccount
				scCommand.Parameters.Add("@ScanCode", SqlDbType.SmallInt).Value = shtScanCode
				scCommand.Parameters.Add("@RoundToValue", SqlDbType.Money).Value = decRoundToValue
				scCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				scCommand.Parameters.Add("@MaximumAmount", SqlDbType.Money).Value = decMaximumAmount
				scCommand.Parameters.Add("@DoNotPopCashDrawer", SqlDbType.Bit).Value = blnDoNotPopCashDrawer
				scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
				scCommand.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
				scCommand.Parameters.Add("@ValidationMask", SqlDbType.NVarChar).Value = strValidationMask
				scCommand.Parameters.Add("@SignatureRequired", SqlDbType.Bit).Value = blnSignatureRequired
				scCommand.Parameters.Add("@AllowMultipleEntries", SqlDbType.Bit).Value = blnAllowMultipleEntries
				scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
				scCommand.Parameters.Add("@SupportCashBack", SqlDbType.Bit).Value = blnSupportCashBack
				scCommand.Parameters.Add("@CashBackLimit", SqlDbType.Money).Value = decCashBackLimit
				scCommand.Parameters.Add("@CashBackFee", SqlDbType.Money).Value = decCashBackFee
				scCommand.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				' No rows matching intID is not treated as an error here either.
				scCommand.ExecuteNonQuery()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' The thread abort is passed on without wrapping.
			Throw
		Catch ex As Exception
			' Same wrapping and message as the overload that opens its own connection.
			Throw New ApplicationException("clsDbTender.Update: Error updating record in table ""Tender"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates a record in the Tender table.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter)

		' Dynamic-column update on the caller's open connection. It builds the SQL text the same
		' way as the overload that opens its own connection.
		Dim lstParams As New List(Of String)
		Try
			' Each parameter name is checked for a leading '@' and turned into a "[Column] =
			' @Column" assignment, exactly as in the other dynamic overload.
			For Each sprmParam As SqlParameter In aspParams
				If Not sprmParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
				lstParams.Add("[" & sprmParam.ParameterName.TrimStart("@"c) & "] = " & sprmParam.ParameterName)
			Next

			' No parameters produces the same empty SET list and wrapped syntax error as before.
			Dim strSQL As String = "UPDATE [Tender] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"

			' No transaction is attached, so the rule about a pending transaction on the caller's
			' connection applies here as well.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				' The method's own @ID is added before the caller's parameters; an @ID among
				' aspParams would duplicate it.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' Parameters already attached to another command's collection make this call
				' throw, and the resulting exception is wrapped below.
				scCommand.Parameters.AddRange(aspParams)

				' The row count is ignored, so updating a missing ID succeeds silently.
				scCommand.ExecuteNonQuery()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' The thread abort is passed on without wrapping.
			Throw
		Catch ex As Exception
			' The caller's connection is left open whether the update succeeds or fails.
			Throw New ApplicationException("clsDbTender.Update: Error updating record in table ""Tender"": " & ex.Message, ex)
		End Try
	End Sub

#End Region

#End Region

End Class
