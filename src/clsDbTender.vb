' Writes one row into the Tender table of a SQL Server database through four Insert overloads. All
' four use the same parameterized INSERT and the same mapping from .NET types to SqlDbType. Two
' overloads open and close their own connection from Settings.RmsConnectionString, while the other
' two run on a connection the caller supplies and leave it open. In each pair, one lets the
' database supply the key and returns it by reading @@Identity on the same connection right after
' the insert, and the other writes the caller's intID into the ID column and returns nothing.
' Every failure other than a thread abort is rethrown as an ApplicationException that carries the
' original as its inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTender

#Region " Public Methods "

	Friend Shared Function Insert(ByVal intHQID As Integer, _
	 ByVal blnPreventOverTendering As Boolean, _
	 ByVal intVerificationType As Integer, _
	 ByVal blnVerifyViaEDC As Boolean, _
	 ByVal strDescription As String, _
	 ByVal shtAdditionalDetailType As Short, _
	 ByVal blnPrinterValidation As Boolean, _
	 ByVal strValidationLine1 As String, _
	 ByVal strValidationLine2 As String, _
	 ByVal strValidationLine3 As String, _
	 ByVal strGLAccount As String, _
	 ByVal shtScanCode As Short, _
	 ByVal decRoundToValue As Decimal, _
	 ByVal strCode As String, _
	 ByVal decMaximumAmount As Decimal, _
	 ByVal blnDoNotPopCashDrawer As Boolean, _
	 ByVal intCurrencyID As Integer, _
	 ByVal intDisplayOrder As Integer, _
	 ByVal strValidationMask As String, _
	 ByVal blnSignatureRequired As Boolean, _
	 ByVal blnAllowMultipleEntries As Boolean, _
	 ByVal decDebitSurcharge As Decimal, _
	 ByVal blnSupportCashBack As Boolean, _
	 ByVal decCashBackLimit As Decimal, _
	 ByVal decCashBackFee As Decimal, _
	 ByVal blnInactive As Boolean _
	 ) As Integer

		' Opening the connection is also inside the Try, so a bad connection string or an
		' unreachable server comes out as the same wrapped ApplicationException as a failed
		' insert.
		Try

			' create the command text
			Dim strSQL As String
			' The column list leaves out ID so the database supplies it. Each @name placeholder
			' must match a parameter added below by name, because SqlClient binds parameters by
			' name and not by the order in which they are added.
			strSQL = "INSERT INTO [Tender] ([HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive]) VALUES (@HQID, @PreventOverTendering, @VerificationType, @VerifyViaEDC, @Description, @AdditionalDetailType, @PrinterValidation, @ValidationLine1, @ValidationLine2, @ValidationLine3, @GLAccount, @ScanCode, @RoundToValue, @Code, @MaximumAmount, @DoNotPopCashDrawer, @CurrencyID, @DisplayOrder, @ValidationMask, @SignatureRequired, @AllowMultipleEntries, @DebitSurcharge, @SupportCashBack, @CashBackLimit, @CashBackFee, @Inactive)"

			' The Using block disposes the connection even when a step throws, so by the time
			' either Catch block runs the connection has already been released.
			Using scDB As New SqlConnection(Settings.RmsConnectionString)

				' SqlCommand does not open its connection by itself, so Open must come before
				' either command executes.
				scDB.Open()

				' insert the record
				Using sqlcomm As New SqlCommand(strSQL, scDB)
					' Fifteen seconds instead of the SqlCommand default of thirty; a timeout
					' raises a SqlException, which is wrapped like any other error.
					sqlcomm.CommandTimeout = 15

					' add the parameters
					sqlcomm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					' Boolean arguments map to Bit, so True is stored as 1 and False as 0.
					sqlcomm.Parameters.Add("@PreventOverTendering", SqlDbType.Bit).Value = blnPreventOverTendering
					sqlcomm.Parameters.Add("@VerificationType", SqlDbType.Int).Value = intVerificationType
					sqlcomm.Parameters.Add("@VerifyViaEDC", SqlDbType.Bit).Value = blnVerifyViaEDC
					' NVarChar parameters are given no size, so SqlClient takes the size from each
					' string's length. A string passed as Nothing leaves the parameter without a
					' value, and the statement is then rejected as missing that parameter rather
					' than storing NULL.
					sqlcomm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					' Short maps to SmallInt, so every value from -32768 to 32767 passes through
					' unchanged.
					sqlcomm.Parameters.Add("@AdditionalDetailType", SqlDbType.SmallInt).Value = shtAdditionalDetailType
					sqlcomm.Parameters.Add("@PrinterValidation", SqlDbType.Bit).Value = blnPrinterValidation
					sqlcomm.Parameters.Add("@ValidationLine1", SqlDbType.NVarChar).Value = strValidationLine1
					sqlcomm.Parameters.Add("@ValidationLine2", SqlDbType.NVarChar).Value = strValidationLine2
					sqlcomm.Parameters.Add("@ValidationLine3", SqlDbType.NVarChar).Value = strValidationLine3
					sqlcomm.Parameters.Add("@GLAccount", SqlDbType.NVarChar).Value = strGLAccount
					sqlcomm.Parameters.Add("@ScanCode", SqlDbType.SmallInt).Value = shtScanCode
					' Decimal arguments go out as Money, which keeps four decimal places, so
					' digits beyond the fourth place of a Decimal do not survive the round trip.
					sqlcomm.Parameters.Add("@RoundToValue", SqlDbType.Money).Value = decRoundToValue
					sqlcomm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					sqlcomm.Parameters.Add("@MaximumAmount", SqlDbType.Money).Value = decMaximumAmount
					sqlcomm.Parameters.Add("@DoNotPopCashDrawer", SqlDbType.Bit).Value = blnDoNotPopCashDrawer
					sqlcomm.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
					sqlcomm.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
					sqlcomm.Parameters.Add("@ValidationMask", SqlDbType.NVarChar).Value = strValidationMask
					sqlcomm.Parameters.Add("@SignatureRequired", SqlDbType.Bit).Value = blnSignatureRequired
					sqlcomm.Parameters.Add("@AllowMultipleEntries", SqlDbType.Bit).Value = blnAllowMultipleEntries
					sqlcomm.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
					sqlcomm.Parameters.Add("@SupportCashBack", SqlDbType.Bit).Value = blnSupportCashBack
					sqlcomm.Parameters.Add("@CashBackLimit", SqlDbType.Money).Value = decCashBackLimit
					sqlcomm.Parameters.Add("@CashBackFee", SqlDbType.Money).Value = decCashBackFee
					sqlcomm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

					' The row count is not checked; a failed insert raises a SqlException, which
					' ends up in the Catch below.
					sqlcomm.ExecuteNonQuery()

				End Using

				' get the id of the record that was just inserted
				Dim intID As Integer
				' This runs on scDB, the connection that did the insert; on any other connection
				' @@Identity would not see this row's identity value.
				Using sqlcomm As New SqlCommand("SELECT @@Identity", scDB)
					sqlcomm.CommandTimeout = 15

					' @@Identity comes back as a numeric value that CInt narrows to Integer, so a
					' new key of 42 is returned as 42. If no identity was generated in the
					' session, the result is DBNull, CInt throws an InvalidCastException, and the
					' Catch below wraps it.
					intID = CInt(sqlcomm.ExecuteScalar())
				End Using

				' End Using would release the connection as well; closing here only ends the
				' session before the key is handed back.
				scDB.Close()

				' Returning from inside Using still disposes scDB before control leaves the
				' method.
				Return intID

			End Using

		Catch ex As System.Threading.ThreadAbortException

			'let this one go through

			Throw

		Catch ex As Exception

			' The message names the method and the table and appends the original text, while the
			' original exception stays reachable through InnerException. Callers that catch
			' SqlException directly will therefore not catch anything thrown from here.
			Throw New ApplicationException("clsDbTender.Insert: Error inserting record to table ""Tender"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Same insert as the Function above, except that the caller supplies the ID column value, so
	''' nothing is read back and nothing is returned. What happens with an intID that already exists
	''' depends on the table's constraints and not on this code.
	''' </summary>
	Friend Shared Sub Insert(ByVal intHQID As Integer, _
	 ByVal blnPreventOverTendering As Boolean, _
	 ByVal intVerificationType As Integer, _
	 ByVal blnVerifyViaEDC As Boolean, _
	 ByVal intID As Integer, _
	 ByVal strDescription As String, _
	 ByVal shtAdditionalDetailType As Short, _
	 ByVal blnPrinterValidation As Boolean, _
	 ByVal strValidationLine1 As String, _
	 ByVal strValidationLine2 As String, _
	 ByVal strValidationLine3 As String, _
	 ByVal strGLAccount As String, _
	 ByVal shtScanCode As Short, _
	 ByVal decRoundToValue As Decimal, _
	 ByVal strCode As String, _
	 ByVal decMaximumAmount As Decimal, _
	 ByVal blnDoNotPopCashDrawer As Boolean, _
	 ByVal intCurrencyID As Integer, _
	 ByVal intDisplayOrder As Integer, _
	 ByVal strValidationMask As String, _
	 ByVal blnSignatureRequired As Boolean, _
	 ByVal blnAllowMultipleEntries As Boolean, _
	 ByVal decDebitSurcharge As Decimal, _
	 ByVal blnSupportCashBack As Boolean, _
	 ByVal decCashBackLimit As Decimal, _
	 ByVal decCashBackFee As Decimal, _
	 ByVal blnInactive As Boolean _
	 )

		' As in the first overload, opening the connection is part of the wrapped operation.
		Try

			' create the command text
			Dim strSQL As String
			' Identical to the first statement except that [ID] and @ID are inserted between
			' VerifyViaEDC and Description. When a column is added, both lists and the parameters
			' below must be changed together.
			strSQL = "INSERT INTO [Tender] ([HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive]) VALUES (@HQID, @PreventOverTendering, @VerificationType, @VerifyViaEDC, @ID, @Description, @AdditionalDetailType, @PrinterValidation, @ValidationLine1, @ValidationLine2, @ValidationLine3, @GLAccount, @ScanCode, @RoundToValue, @Code, @MaximumAmount, @DoNotPopCashDrawer, @CurrencyID, @DisplayOrder, @ValidationMask, @SignatureRequired, @AllowMultipleEntries, @DebitSurcharge, @SupportCashBack, @CashBackLimit, @CashBackFee, @Inactive)"

			Using scDB As New SqlConnection(Settings.RmsConnectionString)

				' The connection must be open before ExecuteNonQuery; otherwise SqlClient throws,
				' and that exception is wrapped as well.
				scDB.Open()

				' insert the record
				Using sqlcomm As New SqlCommand(strSQL, scDB)
					sqlcomm.CommandTimeout = 15

					' add the parameters
					sqlcomm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
					sqlcomm.Parameters.Add("@PreventOverTendering", SqlDbType.Bit).Value = blnPreventOverTendering
					sqlcomm.Parameters.Add("@VerificationType", SqlDbType.Int).Value = intVerificationType
					sqlcomm.Parameters.Add("@VerifyViaEDC", SqlDbType.Bit).Value = blnVerifyViaEDC
					' intID is sent as Int, so any Integer value is accepted on the client side.
					sqlcomm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					sqlcomm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					sqlcomm.Parameters.Add("@AdditionalDetailType", SqlDbType.SmallInt).Value = shtAdditionalDetailType
					sqlcomm.Parameters.Add("@PrinterValidation", SqlDbType.Bit).Value = blnPrinterValidation
					sqlcomm.Parameters.Add("@ValidationLine1", SqlDbType.NVarChar).Value = strValidationLine1
					sqlcomm.Parameters.Add("@ValidationLine2", SqlDbType.NVarChar).Value = strValidationLine2
					sqlcomm.Parameters.Add("@ValidationLine3", SqlDbType.NVarChar).Value = strValidationLine3
					sqlcomm.Parameters.Add("@GLAccount", SqlDbType.NVarChar).Value = strGLAccount
					sqlcomm.Parameters.Add("@ScanCode", SqlDbType.SmallInt).Value = shtScanCode
					sqlcomm.Parameters.Add("@RoundToValue", SqlDbType.Money).Value = decRoundToValue
					sqlcomm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
					sqlcomm.Parameters.Add("@MaximumAmount", SqlDbType.Money).Value = decMaximumAmount
					sqlcomm.Parameters.Add("@DoNotPopCashDrawer", SqlDbType.Bit).Value = blnDoNotPopCashDrawer
					sqlcomm.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
					sqlcomm.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
					sqlcomm.Parameters.Add("@ValidationMask", SqlDbType.NVarChar).Value = strValidationMask
					sqlcomm.Parameters.Add("@SignatureRequired", SqlDbType.Bit).Value = blnSignatureRequired
					sqlcomm.Parameters.Add("@AllowMultipleEntries", SqlDbType.Bit).Value = blnAllowMultipleEntries
					sqlcomm.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
					sqlcomm.Parameters.Add("@SupportCashBack", SqlDbType.Bit).Value = blnSupportCashBack
					sqlcomm.Parameters.Add("@CashBackLimit", SqlDbType.Money).Value = decCashBackLimit
					sqlcomm.Parameters.Add("@CashBackFee", SqlDbType.Money).Value = decCashBackFee
					sqlcomm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

					sqlcomm.ExecuteNonQuery()

				End Using

				' Nothing else needs this connection after the insert, so it is closed at once;
				' End Using then disposes it.
				scDB.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException

			'let this one go through

			Throw

		Catch ex As Exception

			' The message text is the same in all four overloads, so only the stack trace of the
			' inner exception shows which overload failed.
			Throw New ApplicationException("clsDbTender.Insert: Error inserting record to table ""Tender"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Variant that returns the new key on a connection the caller owns. scConnection must already
	''' be open; it is neither opened nor closed here and stays usable afterwards, so the caller can
	''' run several inserts on one connection. The command's Transaction property is never set, so
	''' the connection must not have a pending local SqlTransaction, or SqlClient refuses to
	''' execute.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
	 ByVal intHQID As Integer, _
	 ByVal blnPreventOverTendering As Boolean, _
	 ByVal intVerificationType As Integer, _
	 ByVal blnVerifyViaEDC As Boolean, _
	 ByVal strDescription As String, _
	 ByVal shtAdditionalDetailType As Short, _
	 ByVal blnPrinterValidation As Boolean, _
	 ByVal strValidationLine1 As String, _
	 ByVal strValidationLine2 As String, _
	 ByVal strValidationLine3 As String, _
	 ByVal strGLAccount As String, _
	 ByVal shtScanCode As Short, _
	 ByVal decRoundToValue As Decimal, _
	 ByVal strCode As String, _
	 ByVal decMaximumAmount As Decimal, _
	 ByVal blnDoNotPopCashDrawer As Boolean, _
	 ByVal intCurrencyID As Integer, _
	 ByVal intDisplayOrder As Integer, _
	 ByVal strValidationMask As String, _
	 ByVal blnSignatureRequired As Boolean, _
	 ByVal blnAllowMultipleEntries As Boolean, _
	 ByVal decDebitSurcharge As Decimal, _
	 ByVal blnSupportCashBack As Boolean, _
	 ByVal decCashBackLimit As Decimal, _
	 ByVal decCashBackFee As Decimal, _
	 ByVal blnInactive As Boolean _
	 ) As Integer

		' Only the commands are disposed here; if a step fails, the caller's connection is left
		' for the caller to close.
		Try

			' create the command text
			Dim strSQL As String
			' Same column list as the first overload, so both identity-returning overloads write
			' identical rows for identical arguments.
			strSQL = "INSERT INTO [Tender] ([HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive]) VALUES (@HQID, @PreventOverTendering, @VerificationType, @VerifyViaEDC, @Description, @AdditionalDetailType, @PrinterValidation, @ValidationLine1, @ValidationLine2, @ValidationLine3, @GLAccount, @ScanCode, @RoundToValue, @Code, @MaximumAmount, @DoNotPopCashDrawer, @CurrencyID, @DisplayOrder, @ValidationMask, @SignatureRequired, @AllowMultipleEntries, @DebitSurcharge, @SupportCashBack, @CashBackLimit, @CashBackFee, @Inactive)"
			' insert the record
			Using sqlcomm As New SqlCommand(strSQL, scConnection)
				' The timeout belongs to this command only and does not change other commands the
				' caller runs on scConnection.
				sqlcomm.CommandTimeout = 15

				' add the parameters
				sqlcomm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				sqlcomm.Parameters.Add("@PreventOverTendering", SqlDbType.Bit).Value = blnPreventOverTendering
				sqlcomm.Parameters.Add("@VerificationType", SqlDbType.Int).Value = intVerificationType
				sqlcomm.Parameters.Add("@VerifyViaEDC", SqlDbType.Bit).Value = blnVerifyViaEDC
				sqlcomm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				sqlcomm.Parameters.Add("@AdditionalDetailType", SqlDbType.SmallInt).Value = shtAdditionalDetailType
				sqlcomm.Parameters.Add("@PrinterValidation", SqlDbType.Bit).Value = blnPrinterValidation
				sqlcomm.Parameters.Add("@ValidationLine1", SqlDbType.NVarChar).Value = strValidationLine1
				sqlcomm.Parameters.Add("@ValidationLine2", SqlDbType.NVarChar).Value = strValidationLine2
				sqlcomm.Parameters.Add("@ValidationLine3", SqlDbType.NVarChar).Value = strValidationLine3
				sqlcomm.Parameters.Add("@GLAccount", SqlDbType.NVarChar).Value = strGLAccount
				sqlcomm.Parameters.Add("@ScanCode", SqlDbType.SmallInt).Value = shtScanCode
				sqlcomm.Parameters.Add("@RoundToValue", SqlDbType.Money).Value = decRoundToValue
				sqlcomm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				sqlcomm.Parameters.Add("@MaximumAmount", SqlDbType.Money).Value = decMaximumAmount
				sqlcomm.Parameters.Add("@DoNotPopCashDrawer", SqlDbType.Bit).Value = blnDoNotPopCashDrawer
				sqlcomm.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
				sqlcomm.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
				sqlcomm.Parameters.Add("@ValidationMask", SqlDbType.NVarChar).Value = strValidationMask
				sqlcomm.Parameters.Add("@SignatureRequired", SqlDbType.Bit).Value = blnSignatureRequired
				sqlcomm.Parameters.Add("@AllowMultipleEntries", SqlDbType.Bit).Value = blnAllowMultipleEntries
				sqlcomm.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
				sqlcomm.Parameters.Add("@SupportCashBack", SqlDbType.Bit).Value = blnSupportCashBack
				sqlcomm.Parameters.Add("@CashBackLimit", SqlDbType.Money).Value = decCashBackLimit
				sqlcomm.Parameters.Add("@CashBackFee", SqlDbType.Money).Value = decCashBackFee
				sqlcomm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				' A failure here skips the identity read entirely, so no key is returned for a row
				' that was not written.
				sqlcomm.ExecuteNonQuery()

			End Using

			' get the id of the record that was just inserted
			Dim intID As Integer
			' Because @@Identity is per session, the read must follow the insert on the same
			' connection with no other identity-generating statement in between; nothing runs
			' between the two here.
			Using sqlcomm As New SqlCommand("SELECT @@Identity", scConnection)
				sqlcomm.CommandTimeout = 15

				' Same conversion as in the first overload: a numeric result is narrowed to
				' Integer, and a DBNull result makes CInt throw an InvalidCastException, which is
				' wrapped below.
				intID = CInt(sqlcomm.ExecuteScalar())
			End Using

			' The key is returned while scConnection is still open, ready for the caller's next
			' command.
			Return intID

		Catch ex As System.Threading.ThreadAbortException

			'let this one go through

			Throw

		Catch ex As Exception

			' Wrapping stops here; the caller's connection is not touched, so the caller still
			' decides whether to keep or close it.
			Throw New ApplicationException("clsDbTender.Insert: Error inserting record to table ""Tender"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' The most minimal variant: a caller-owned connection and a caller-chosen ID, doing only the
	''' parameterized INSERT. It has the same preconditions as the connection overload above: an
	''' open connection and no pending local transaction.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
	 ByVal intHQID As Integer, _
	 ByVal blnPreventOverTendering As Boolean, _
	 ByVal intVerificationType As Integer, _
	 ByVal blnVerifyViaEDC As Boolean, _
	 ByVal intID As Integer, _
	 ByVal strDescription As String, _
	 ByVal shtAdditionalDetailType As Short, _
	 ByVal blnPrinterValidation As Boolean, _
	 ByVal strValidationLine1 As String, _
	 ByVal strValidationLine2 As String, _
	 ByVal strValidationLine3 As String, _
	 ByVal strGLAccount As String, _
	 ByVal shtScanCode As Short, _
	 ByVal decRoundToValue As Decimal, _
	 ByVal strCode As String, _
	 ByVal decMaximumAmount As Decimal, _
	 ByVal blnDoNotPopCashDrawer As Boolean, _
	 ByVal intCurrencyID As Integer, _
	 ByVal intDisplayOrder As Integer, _
	 ByVal strValidationMask As String, _
	 ByVal blnSignatureRequired As Boolean, _
	 ByVal blnAllowMultipleEntries As Boolean, _
	 ByVal decDebitSurcharge As Decimal, _
	 ByVal blnSupportCashBack As Boolean, _
	 ByVal decCashBackLimit As Decimal, _
	 ByVal decCashBackFee As Decimal, _
	 ByVal blnInactive As Boolean _
	 )

		' The Try covers only building and running the command, since there is no connection to
		' open here.
		Try

			' create the command text
			Dim strSQL As String
			' Same explicit-ID column list as the second overload; keep the two in step with each
			' other.
			strSQL = "INSERT INTO [Tender] ([HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive]) VALUES (@HQID, @PreventOverTendering, @VerificationType, @VerifyViaEDC, @ID, @Description, @AdditionalDetailType, @PrinterValidation, @ValidationLine1, @ValidationLine2, @ValidationLine3, @GLAccount, @ScanCode, @RoundToValue, @Code, @MaximumAmount, @DoNotPopCashDrawer, @CurrencyID, @DisplayOrder, @ValidationMask, @SignatureRequired, @AllowMultipleEntries, @DebitSurcharge, @SupportCashBack, @CashBackLimit, @CashBackFee, @Inactive)"
			' insert the record
			Using sqlcomm As New SqlCommand(strSQL, scConnection)
				' As in the other overloads, this is a per-command limit of fifteen seconds.
				sqlcomm.CommandTimeout = 15

				' add the parameters
				sqlcomm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				sqlcomm.Parameters.Add("@PreventOverTendering", SqlDbType.Bit).Value = blnPreventOverTendering
				sqlcomm.Parameters.Add("@VerificationType", SqlDbType.Int).Value = intVerificationType
				sqlcomm.Parameters.Add("@VerifyViaEDC", SqlDbType.Bit).Value = blnVerifyViaEDC
				' The caller's intID goes into the ID column exactly as given; nothing here checks
				' it or reads a key back.
				sqlcomm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				sqlcomm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				sqlcomm.Parameters.Add("@AdditionalDetailType", SqlDbType.SmallInt).Value = shtAdditionalDetailType
				sqlcomm.Parameters.Add("@PrinterValidation", SqlDbType.Bit).Value = blnPrinterValidation
				sqlcomm.Parameters.Add("@ValidationLine1", SqlDbType.NVarChar).Value = strValidationLine1
				sqlcomm.Parameters.Add("@ValidationLine2", SqlDbType.NVarChar).Value = strValidationLine2
				sqlcomm.Parameters.Add("@ValidationLine3", SqlDbType.NVarChar).Value = strValidationLine3
				sqlcomm.Parameters.Add("@GLAccount", SqlDbType.NVarChar).Value = strGLAccount
				sqlcomm.Parameters.Add("@ScanCode", SqlDbType.SmallInt).Value = shtScanCode
				sqlcomm.Parameters.Add("@RoundToValue", SqlDbType.Money).Value = decRoundToValue
				sqlcomm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				sqlcomm.Parameters.Add("@MaximumAmount", SqlDbType.Money).Value = decMaximumAmount
				sqlcomm.Parameters.Add("@DoNotPopCashDrawer", SqlDbType.Bit).Value = blnDoNotPopCashDrawer
				sqlcomm.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
				sqlcomm.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
				sqlcomm.Parameters.Add("@ValidationMask", SqlDbType.NVarChar).Value = strValidationMask
				sqlcomm.Parameters.Add("@SignatureRequired", SqlDbType.Bit).Value = blnSignatureRequired
				sqlcomm.Parameters.Add("@AllowMultipleEntries", SqlDbType.Bit).Value = blnAllowMultipleEntries
				sqlcomm.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
				sqlcomm.Parameters.Add("@SupportCashBack", SqlDbType.Bit).Value = blnSupportCashBack
				sqlcomm.Parameters.Add("@CashBackLimit", SqlDbType.Money).Value = decCashBackLimit
				sqlcomm.Parameters.Add("@CashBackFee", SqlDbType.Money).Value = decCashBackFee
				sqlcomm.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				' After this call the method ends without closing anything; scConnection stays
				' with the caller.
				sqlcomm.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException

			'let this one go through

			Throw

		Catch ex As Exception

			' Same wrapping as the other overloads; the original SqlException or cast error is
			' available through InnerException.
			Throw New ApplicationException("clsDbTender.Insert: Error inserting record to table ""Tender"": " & ex.Message, ex)

		End Try

	End Sub

#End Region


End Class
