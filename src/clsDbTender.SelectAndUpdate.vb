' Reads and writes rows of the Tender table through ADO.NET. It offers a full-row update, an
' update built from caller-supplied parameters, and several reads that return either the first
' matching row or a whole typed table. The updates run on a connection and transaction the caller
' owns, so they can be grouped with other statements and committed or rolled back by the caller.
' Every read opens and closes its own connection from the configured connection string. The
' parameter-driven methods take column names from SqlParameter names by dropping the '@', so
' callers must name each parameter after a Tender column. Each method rethrows thread aborts
' unchanged and wraps any other failure in an ApplicationException that keeps the original as
' InnerException.
Partial Friend NotInheritable Class clsDbTender

	#Region " UPDATE "

	''' <summary>
	''' Writes every editable column of the one Tender row selected by intID; ID and DBTimeStamp are
	''' not in the SET list. The connection must already be open, any transaction given must belong
	''' to it, and committing is left to the caller.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intHQID As Integer, ByVal blnPreventOverTendering As Boolean, ByVal intVerificationType As Integer, ByVal blnVerifyViaEDC As Boolean, ByVal intID As Integer, ByVal strDescription As String, ByVal shtAdditionalDetailType As Short, ByVal blnPrinterValidation As Boolean, ByVal strValidationLine1 As String, ByVal strValidationLine2 As String, ByVal strValidationLine3 As String, ByVal strGLAccount As String, ByVal shtScanCode As Short, ByVal decRoundToValue As Decimal, ByVal strCode As String, ByVal decMaximumAmount As Decimal, ByVal blnDoNotPopCashDrawer As Boolean, ByVal intCurrencyID As Integer, ByVal intDisplayOrder As Integer, ByVal strValidationMask As String, ByVal blnSignatureRequired As Boolean, ByVal blnAllowMultipleEntries As Boolean, ByVal decDebitSurcharge As Decimal, ByVal blnSupportCashBack As Boolean, ByVal decCashBackLimit As Decimal, ByVal decCashBackFee As Decimal, ByVal blnInactive As Boolean)

		Try

			Const strSQL As String = "UPDATE [Tender] SET [HQID] = @HQID, [PreventOverTendering] = @PreventOverTendering, [VerificationType] = @VerificationType, [VerifyViaEDC] = @VerifyViaEDC, [Description] = @Description, [AdditionalDetailType] = @AdditionalDetailType, [PrinterValidation] = @PrinterValidation, [ValidationLine1] = @ValidationLine1, [ValidationLine2] = @ValidationLine2, [ValidationLine3] = @ValidationLine3, [GLAccount] = @GLAccount, [ScanCode] = @ScanCode, [RoundToValue] = @RoundToValue, [Code] = @Code, [MaximumAmount] = @MaximumAmount, [DoNotPopCashDrawer] = @DoNotPopCashDrawer, [CurrencyID] = @CurrencyID, [DisplayOrder] = @DisplayOrder, [ValidationMask] = @ValidationMask, [SignatureRequired] = @SignatureRequired, [AllowMultipleEntries] = @AllowMultipleEntries, [DebitSurcharge] = @DebitSurcharge, [SupportCashBack] = @SupportCashBack, [CashBackLimit] = @CashBackLimit, [CashBackFee] = @CashBackFee, [Inactive] = @Inactive WHERE [ID] = @ID"
			Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				' Fifteen seconds, half the SqlCommand default of thirty, is the timeout used by
				' every command in this class.
				cmdCommand.CommandTimeout = 15

				' intID only feeds the WHERE clause, so this method never changes a row's ID.
				cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
				cmdCommand.Parameters.Add("@PreventOverTendering", SqlDbType.Bit).Value = blnPreventOverTendering
				cmdCommand.Parameters.Add("@VerificationType", SqlDbType.Int).Value = intVerificationType
				cmdCommand.Parameters.Add("@VerifyViaEDC", SqlDbType.Bit).Value = blnVerifyViaEDC
				cmdCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				cmdCommand.Parameters.Add("@AdditionalDetailType", SqlDbType.SmallInt).Value = shtAdditionalDetailType
				cmdCommand.Parameters.Add("@PrinterValidation", SqlDbType.Bit).Value = blnPrinterValidation
				cmdCommand.Parameters.Add("@ValidationLine1", SqlDbType.NVarChar).Value = strValidationLine1
				cmdCommand.Parameters.Add("@ValidationLine2", SqlDbType.NVarChar).Value = strValidationLine2
				cmdCommand.Parameters.Add("@ValidationLine3", SqlDbType.NVarChar).Value = strValidationLine3
				cmdCommand.Parameters.Add("@GLAccount", SqlDbType.NVarChar).Value = strGLAccount
				cmdCommand.Parameters.Add("@ScanCode", SqlDbType.SmallInt).Value = shtScanCode
				cmdCommand.Parameters.Add("@RoundToValue", SqlDbType.Money).Value = decRoundToValue
				cmdCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cmdCommand.Parameters.Add("@MaximumAmount", SqlDbType.Money).Value = decMaximumAmount
				cmdCommand.Parameters.Add("@DoNotPopCashDrawer", SqlDbType.Bit).Value = blnDoNotPopCashDrawer
				cmdCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
				cmdCommand.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
				cmdCommand.Parameters.Add("@ValidationMask", SqlDbType.NVarChar).Value = strValidationMask
				cmdCommand.Parameters.Add("@SignatureRequired", SqlDbType.Bit).Value = blnSignatureRequired
				cmdCommand.Parameters.Add("@AllowMultipleEntries", SqlDbType.Bit).Value = blnAllowMultipleEntries
				cmdCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
				cmdCommand.Parameters.Add("@SupportCashBack", SqlDbType.Bit).Value = blnSupportCashBack
				cmdCommand.Parameters.Add("@CashBackLimit", SqlDbType.Money).Value = decCashBackLimit
				cmdCommand.Parameters.Add("@CashBackFee", SqlDbType.Money).Value = decCashBackFee
				cmdCommand.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive

				' The affected-row count is discarded, so an ID with no matching row leaves the
				' table unchanged and the method returns without error.
				cmdCommand.ExecuteNonQuery()

			End Using

		Catch expError As System.Threading.ThreadAbortException
			' Rethrown as is so the abort is not wrapped by the general handler below.
			Throw

		Catch expError As Exception
			' Prefixes the method and table name to the message and keeps the original exception,
			' with any SqlException details, as InnerException.
			Throw New ApplicationException("clsDbTender.Update: Error updating record in table ""Tender"": " & expError.Message, expError)

		End Try

	End Sub

	''' <summary>
	''' For custom update requirements.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		' Collects one "[Column] = @Column" fragment per parameter for the SET list.
		Dim aryColumnPlaceholderPairs As New List(Of String)

		Try
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Names without '@' are rejected before any SQL is built, because each name serves
				' both as the placeholder and, once stripped, as the column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Example: a parameter "@Inactive" with value True yields "[Inactive] =
				' @Inactive", so the caller chooses which columns change by choosing which
				' parameters to pass.
				aryColumnPlaceholderPairs.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			' At least one parameter is needed, since an empty list leaves nothing between SET and
			' WHERE. For example, "@Code" and "@Inactive" give "UPDATE [Tender] SET [Code] =
			' @Code, [Inactive] = @Inactive WHERE [ID] = @ID".
			Dim strSQL As String = "UPDATE [Tender] SET " & String.Join(", ", aryColumnPlaceholderPairs.ToArray) & " WHERE [ID] = @ID"
			Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15

				cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's SqlParameter objects are added directly, so their types, sizes and
				' values are sent as the caller set them. A SqlParameter held by one collection
				' cannot be added to another, so each call needs fresh parameter objects.
				cmdCommand.Parameters.AddRange(aspParams)

				cmdCommand.ExecuteNonQuery()

			End Using

		Catch expError As System.Threading.ThreadAbortException
			Throw

		Catch expError As Exception
			Throw New ApplicationException("clsDbTender.Update: Error updating record in table ""Tender"": " & expError.Message, expError)

		End Try

	End Sub

	#End Region

	#Region " SELECT "

	''' <summary>
	''' Returns the first row the server yields for an unfiltered, unordered SELECT, or Nothing when
	''' the table is empty. The query does not fix which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrTender

		Dim drData As clsDrTender = Nothing

		Try
			Const strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"
			' Uses its own connection, so this read does not join a transaction passed to either
			' Update.
			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					cmdCommand.CommandTimeout = 15

					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

						Using dtData As New clsDtTender
							' Fill loads every row of the table even though only the first is
							' returned.
							sdaDataAdapter.Fill(dtData)

							' The cast relies on clsDtTender building its rows as clsDrTender;
							' with zero rows drData stays Nothing.
							If (dtData.Rows.Count > 0) Then drData = CType(dtData.Rows(0), clsDrTender)
						End Using

					End Using

				End Using
				scConnection.Close()
			End Using

		Catch expError As System.Threading.ThreadAbortException
			Throw

		Catch expError As Exception
			Throw New ApplicationException("clsDbTender.GetDataRow: Error retrieving data from table ""Tender"": " & expError.Message, expError)

		End Try

		Return drData

	End Function

	''' <summary>
	''' Filters by equality on every parameter, joined with AND, and returns the first match or
	''' Nothing. With no parameters the WHERE clause is left off, and the result is the same as the
	''' parameterless overload.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTender

		Dim drData As clsDrTender = Nothing

		Try

			Dim aryAndColumnEqualsPlaceholderPairs As New List(Of String)
			Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				' Example: "@Code" = "CA" and "@CurrencyID" = 1 produce " WHERE [Code] = @Code AND
				' [CurrencyID] = @CurrencyID". A parameter whose value is DBNull gives "= NULL",
				' which matches no row under default ANSI null handling.
				aryAndColumnEqualsPlaceholderPairs.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			If (aryAndColumnEqualsPlaceholderPairs.Count > 0) Then strSQL &= " WHERE " & Join(aryAndColumnEqualsPlaceholderPairs.ToArray, " AND ")

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					cmdCommand.CommandTimeout = 15

					' These parameters bind the placeholders written into the WHERE text, so each
					' name must be unique; a repeated name would produce a repeated fragment and a
					' repeated parameter.
					cmdCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

						Using dtData As New clsDtTender
							sdaDataAdapter.Fill(dtData)

							If (dtData.Rows.Count > 0) Then drData = CType(dtData.Rows(0), clsDrTender)
						End Using

					End Using

				End Using
				scConnection.Close()
			End Using

		Catch expError As System.Threading.ThreadAbortException
			Throw

		Catch expError As Exception
			Throw New ApplicationException("clsDbTender.GetDataRow: Error retrieving data from table ""Tender"": " & expError.Message, expError)

		End Try

		Return drData

	End Function

	''' <summary>
	''' Works like the equality overload, except that string-valued parameters are compared with
	''' LIKE, so the caller puts any wildcards in the value itself. All other values still use "=".
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTender

		Dim drData As clsDrTender = Nothing

		Try

			Dim aryAndColumnLikePlaceholderPairs As New List(Of String)
			Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				' The choice depends on the runtime type of Value, not on SqlDbType. For example,
				' "@Description" = "Cred%" and "@Inactive" = False give "[Description] LIKE
				' @Description AND [Inactive] = @Inactive".
				If TypeOf (spParam.Value) Is String Then
					aryAndColumnLikePlaceholderPairs.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					aryAndColumnLikePlaceholderPairs.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			' Conditions are combined with AND, so every supplied parameter must match; no
			' parameters means no WHERE clause and the first row of the whole table.
			If (aryAndColumnLikePlaceholderPairs.Count > 0) Then strSQL &= " WHERE " & Join(aryAndColumnLikePlaceholderPairs.ToArray, " AND ")

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					cmdCommand.CommandTimeout = 15

					cmdCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

						Using dtData As New clsDtTender
							sdaDataAdapter.Fill(dtData)

							If (dtData.Rows.Count > 0) Then drData = CType(dtData.Rows(0), clsDrTender)
						End Using

					End Using

				End Using
				scConnection.Close()
			End Using

		Catch expError As System.Threading.ThreadAbortException
			Throw

		Catch expError As Exception
			Throw New ApplicationException("clsDbTender.GetDataRow: Error retrieving data from table ""Tender"": " & expError.Message, expError)

		End Try

		Return drData

	End Function

	''' <summary>
	''' Looks up the row whose ID equals intID and returns Nothing when there is none.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrTender

		Dim drData As clsDrTender = Nothing

		Try
			Const strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] WHERE [ID] = @ID"
			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					cmdCommand.CommandTimeout = 15

					' AddWithValue infers SqlDbType.Int from the Integer argument, matching the
					' typed @ID that the updates use.
					cmdCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

						Using dtData As New clsDtTender
							sdaDataAdapter.Fill(dtData)

							If (dtData.Rows.Count > 0) Then drData = CType(dtData.Rows(0), clsDrTender)
						End Using

					End Using

				End Using
				scConnection.Close()
			End Using

		Catch expError As System.Threading.ThreadAbortException
			Throw

		Catch expError As Exception
			Throw New ApplicationException("clsDbTender.GetDataRow: Error retrieving data from table ""Tender"": " & expError.Message, expError)

		End Try

		Return drData

	End Function

	''' <summary>
	''' Returns every row in a new clsDtTender. When the table has no rows, the result is an empty
	''' table, never Nothing.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtTender

		Try

			Dim dtData As clsDtTender
			Const strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"
			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					cmdCommand.CommandTimeout = 15
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
						dtData = New clsDtTender
						sdaDataAdapter.Fill(dtData)

					End Using

				End Using
				scConnection.Close()
			End Using

			' The table is created inside the Using blocks but is not itself in one, so the caller
			' receives it undisposed and owns it.
			Return dtData

		Catch expError As System.Threading.ThreadAbortException
			Throw

		Catch expError As Exception
			Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & expError.Message, expError)

		End Try

	End Function

	''' <summary>
	''' strOrderBy is appended after ORDER BY as SQL text, so it must be a non-empty ordering list
	''' such as "[DisplayOrder], [Description] DESC"; an empty string leaves ORDER BY with nothing
	''' after it.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTender

		Try

			Dim dtData As clsDtTender
			Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] ORDER BY " + strOrderBy
			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					cmdCommand.CommandTimeout = 15
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
						dtData = New clsDtTender
						sdaDataAdapter.Fill(dtData)

					End Using

				End Using
				scConnection.Close()
			End Using

			Return dtData

		Catch expError As System.Threading.ThreadAbortException
			Throw

		Catch expError As Exception
			Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & expError.Message, expError)

		End Try

	End Function

	''' <summary>
	''' Uses the same equality filtering as the matching GetDataRow overload but returns all
	''' matching rows. With no parameters it returns the whole table, and with no match it returns
	''' an empty table rather than Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTender

		Try

			Dim dtData As clsDtTender

			Dim aryAndColumnEqualsPlaceholderPairs As New List(Of String)
			Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				aryAndColumnEqualsPlaceholderPairs.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			' Example: a single "@Inactive" = False parameter makes the query return only rows
			' whose Inactive column is 0.
			If (aryAndColumnEqualsPlaceholderPairs.Count > 0) Then strSQL &= " WHERE " & Join(aryAndColumnEqualsPlaceholderPairs.ToArray, " AND ")

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					cmdCommand.CommandTimeout = 15

					cmdCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

						dtData = New clsDtTender
						' Fill adds rows to the typed table, which was freshly created just above,
						' so each call returns only this query's results.
						sdaDataAdapter.Fill(dtData)

					End Using

				End Using
				scConnection.Close()
			End Using

			Return dtData

		Catch expError As System.Threading.ThreadAbortException
			Throw

		Catch expError As Exception
			Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & expError.Message, expError)

		End Try

	End Function

	#End Region

End Class
