' Reads and writes rows of the DORREZO_Profile table through SqlClient, for a class whose other
' parts sit alongside this one. The Update overloads run on a connection the caller supplies, with
' or without a transaction. Each builds an UPDATE keyed on [ID], either for every column or only
' for the columns named by caller-supplied parameters. The read methods open their own connection
' from Settings.RmsConnectionString and fill a new clsDtDORREZO_Profile, then return either that
' table or its first row cast to clsDrDORREZO_Profile. Each method lets ThreadAbortException pass
' unchanged and wraps any other failure in an ApplicationException that names the method and table
' and keeps the original as the inner exception.
Partial Friend NotInheritable Class clsDbDORREZO_Profile

	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Dim lstParams As New List(Of String)
		Dim strSql As String
		Try
			For Each p As SqlClient.SqlParameter In aspParams
				' The name is used both as the column name and as the placeholder, so it must
				' start with '@' to be a valid parameter reference. This throw happens inside the
				' Try, so the caller receives it wrapped in the Update error message.
				If (Not p.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If
				' ParameterName goes straight into the SQL text, so each name must match a real
				' column of the table. The brackets let column names that are reserved words still
				' parse.
				lstParams.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			strSql = "UPDATE [DORREZO_Profile] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"
			Using cmdUpdate As New SqlClient.SqlCommand(strSql, scConnection)
				' CommandTimeout is in seconds, so the statement fails after 15 seconds instead of
				' the 30-second default.
				cmdUpdate.CommandTimeout = 15
				cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's own SqlParameter objects join this command's collection. A
				' SqlParameter can belong to only one collection, so the same objects cannot then
				' be added to another command.
				cmdUpdate.Parameters.AddRange(aspParams)
				' The affected-row count is discarded, so an ID that matches no row completes
				' without any error.
				cmdUpdate.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrowing keeps a thread abort from being wrapped as an ordinary update error.
			Throw
		Catch ex As Exception
			' The message carries the inner message, and ex is kept as InnerException so the
			' original stack trace stays available.
			Throw New ApplicationException("clsDbDORREZO_Profile.Update: Error updating record in table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
	End Sub
	''' <summary>
	''' Writes every column of the row with the given ID, inside the caller's transaction.
	''' stTransaction must belong to scConnection, and the connection must be open. SqlClient treats
	''' a parameter whose Value is Nothing as not supplied rather than as NULL, so a Nothing string
	''' argument makes the statement fail instead of storing NULL.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal strCode As String, _
	 ByVal strDescription As String, _
	 ByVal blnSeqNoInMatrix As Boolean, _
	 ByVal blnUseAttributes As Boolean, _
	 ByVal blnUserFields As Boolean, _
	 ByVal shtCreateMode As Short, _
	 ByVal shtCreateQty As Short, _
	 ByVal intMatrixTitleID1 As Integer, _
	 ByVal intMatrixTitleID2 As Integer, _
	 ByVal intMatrixTitleID3 As Integer, _
	 ByVal strItemLookupCodeMask As String, _
	 ByVal strDescriptionMask As String, _
	 ByVal strExtendedDescriptionMask As String, _
	 ByVal strBinLocationMask As String, _
	 ByVal strSubDescription1Mask As String, _
	 ByVal strSubDescription2Mask As String, _
	 ByVal strSubDescription3Mask As String, _
	 ByVal strLinkedLookupCodeMask As String, _
	 ByVal strLinkedDescriptionMask As String, _
	 ByVal strFormulaOrder As String, _
	 ByVal strCostFormula As String, _
	 ByVal strReplacementCostFormula As String, _
	 ByVal strPriceFormula As String, _
	 ByVal strPriceAFormula As String, _
	 ByVal strPriceBFormula As String, _
	 ByVal strPriceCFormula As String, _
	 ByVal intItemTaxID As Integer, _
	 ByVal shtItemBarcodeFormat As Short, _
	 ByVal dblSupplierTaxRate As Double)

		Try
			' Each placeholder here needs a matching parameter added below, and the names must
			' agree exactly.
			Dim strSql As String = "UPDATE [DORREZO_Profile] SET [Code] = @Code, [Description] = @Description, [SeqNoInMatrix] = @SeqNoInMatrix, [UseAttributes] = @UseAttributes, [UserFields] = @UserFields, [CreateMode] = @CreateMode, [CreateQty] = @CreateQty, [MatrixTitleID1] = @MatrixTitleID1, [MatrixTitleID2] = @MatrixTitleID2, [MatrixTitleID3] = @MatrixTitleID3, [ItemLookupCodeMask] = @ItemLookupCodeMask, [DescriptionMask] = @DescriptionMask, [ExtendedDescriptionMask] = @ExtendedDescriptionMask, [BinLocationMask] = @BinLocationMask, [SubDescription1Mask] = @SubDescription1Mask, [SubDescription2Mask] = @SubDescription2Mask, [SubDescription3Mask] = @SubDescription3Mask, [LinkedLookupCodeMask] = @LinkedLookupCodeMask, [LinkedDescriptionMask] = @LinkedDescriptionMask, [FormulaOrder] = @FormulaOrder, [CostFormula] = @CostFormula, [ReplacementCostFormula] = @ReplacementCostFormula, [PriceFormula] = @PriceFormula, [PriceAFormula] = @PriceAFormula, [PriceBFormula] = @PriceBFormula, [PriceCFormula] = @PriceCFormula, [ItemTaxID] = @ItemTaxID, [ItemBarcodeFormat] = @ItemBarcodeFormat, [SupplierTaxRate] = @SupplierTaxRate WHERE [ID] = @ID"
			' Passing the transaction enlists the command in it. A connection with a pending
			' transaction rejects commands that are not given that transaction.
			Using cmdUpdate As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				cmdUpdate.CommandTimeout = 15
				cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' NVarChar without a size lets SqlClient take the size from the length of each
				' value.
				cmdUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				cmdUpdate.Parameters.Add("@SeqNoInMatrix", SqlDbType.Bit).Value = blnSeqNoInMatrix
				cmdUpdate.Parameters.Add("@UseAttributes", SqlDbType.Bit).Value = blnUseAttributes
				cmdUpdate.Parameters.Add("@UserFields", SqlDbType.Bit).Value = blnUserFields
				cmdUpdate.Parameters.Add("@CreateMode", SqlDbType.SmallInt).Value = shtCreateMode
				cmdUpdate.Parameters.Add("@CreateQty", SqlDbType.SmallInt).Value = shtCreateQty
				cmdUpdate.Parameters.Add("@MatrixTitleID1", SqlDbType.Int).Value = intMatrixTitleID1
				cmdUpdate.Parameters.Add("@MatrixTitleID2", SqlDbType.Int).Value = intMatrixTitleID2
				cmdUpdate.Parameters.Add("@MatrixTitleID3", SqlDbType.Int).Value = intMatrixTitleID3
				cmdUpdate.Parameters.Add("@ItemLookupCodeMask", SqlDbType.NVarChar).Value = strItemLookupCodeMask
				cmdUpdate.Parameters.Add("@DescriptionMask", SqlDbType.NVarChar).Value = strDescriptionMask
				cmdUpdate.Parameters.Add("@ExtendedDescriptionMask", SqlDbType.NVarChar).Value = strExtendedDescriptionMask
				cmdUpdate.Parameters.Add("@BinLocationMask", SqlDbType.NVarChar).Value = strBinLocationMask
				cmdUpdate.Parameters.Add("@SubDescription1Mask", SqlDbType.NVarChar).Value = strSubDescription1Mask
				cmdUpdate.Parameters.Add("@SubDescription2Mask", SqlDbType.NVarChar).Value = strSubDescription2Mask
				cmdUpdate.Parameters.Add("@SubDescription3Mask", SqlDbType.NVarChar).Value = strSubDescription3Mask
				cmdUpdate.Parameters.Add("@LinkedLookupCodeMask", SqlDbType.NVarChar).Value = strLinkedLookupCodeMask
				cmdUpdate.Parameters.Add("@LinkedDescriptionMask", SqlDbType.NVarChar).Value = strLinkedDescriptionMask
				cmdUpdate.Parameters.Add("@FormulaOrder", SqlDbType.NVarChar).Value = strFormulaOrder
				cmdUpdate.Parameters.Add("@CostFormula", SqlDbType.NVarChar).Value = strCostFormula
				cmdUpdate.Parameters.Add("@ReplacementCostFormula", SqlDbType.NVarChar).Value = strReplacementCostFormula
				cmdUpdate.Parameters.Add("@PriceFormula", SqlDbType.NVarChar).Value = strPriceFormula
				cmdUpdate.Parameters.Add("@PriceAFormula", SqlDbType.NVarChar).Value = strPriceAFormula
				cmdUpdate.Parameters.Add("@PriceBFormula", SqlDbType.NVarChar).Value = strPriceBFormula
				cmdUpdate.Parameters.Add("@PriceCFormula", SqlDbType.NVarChar).Value = strPriceCFormula
				cmdUpdate.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
				cmdUpdate.Parameters.Add("@ItemBarcodeFormat", SqlDbType.SmallInt).Value = shtItemBarcodeFormat
				' SqlDbType.Float is the SQL float type, which holds a Double without conversion.
				cmdUpdate.Parameters.Add("@SupplierTaxRate", SqlDbType.Float).Value = dblSupplierTaxRate
				' A missing ID changes nothing and raises no error, because the returned row count
				' is ignored.
				cmdUpdate.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbDORREZO_Profile.Update: Error updating record in table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

	End Sub
	''' <summary>
	''' Same column-subset update as the overload above, but the command runs inside stTransaction.
	''' The transaction must belong to scConnection.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Dim lstParams As New List(Of String)
		Dim strSql As String
		Try
			For Each p As SqlClient.SqlParameter In aspParams
				If (Not p.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If
				lstParams.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			strSql = "UPDATE [DORREZO_Profile] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"
			Using cmdUpdate As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				cmdUpdate.CommandTimeout = 15
				cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdUpdate.Parameters.AddRange(aspParams)
				cmdUpdate.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.Update: Error updating record in table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Reads the whole table and returns its first row. There is no ORDER BY, so which row comes
	''' first is up to the server. Returns Nothing when the table is empty.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrDORREZO_Profile
		Dim drData As clsDrDORREZO_Profile = Nothing

		Try
			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"
			' The method uses its own connection, so it never sees rows a caller has changed but
			' not yet committed in a transaction on another connection.
			Using cnDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnDatabase.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSql, cnDatabase)
					cmdSelect.CommandTimeout = 15
					Using adData As New SqlClient.SqlDataAdapter(cmdSelect)
						Using dt As New clsDtDORREZO_Profile
							' Fill leaves the connection open because it was already open; the
							' Close below and Dispose handle it.
							adData.Fill(dt)
							If (dt.Rows.Count > 0) Then
								' The cast relies on clsDtDORREZO_Profile creating its rows as
								' clsDrDORREZO_Profile.
								drData = DirectCast(dt.Rows(0), clsDrDORREZO_Profile)
							End If
						End Using
					End Using
				End Using
				cnDatabase.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

		Return drData
	End Function
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrDORREZO_Profile

		Dim drData As clsDrDORREZO_Profile = Nothing

		Try
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"
			For Each p As SqlClient.SqlParameter In aspParams
				If (Not p.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If
				' Trim removes '@' from both ends, so only the leading '@' checked above is
				' expected here.
				lstParams.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next
			' Join from Microsoft.VisualBasic produces the same text as String.Join.
			If (lstParams.Count > 0) Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using cnDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnDatabase.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSql, cnDatabase)
					cmdSelect.CommandTimeout = 15
					' A parameter whose value is DBNull makes "[Col] = NULL" unknown for every
					' row, so no row matches.
					cmdSelect.Parameters.AddRange(aspParams)
					Using adData As New SqlClient.SqlDataAdapter(cmdSelect)
						Using dt As New clsDtDORREZO_Profile
							adData.Fill(dt)
							If (dt.Rows.Count > 0) Then
								drData = DirectCast(dt.Rows(0), clsDrDORREZO_Profile)
							End If
						End Using
					End Using
				End Using
				cnDatabase.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

		Return drData
	End Function
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrDORREZO_Profile

		Dim drData As clsDrDORREZO_Profile = Nothing

		Try
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"
			For Each p As SqlClient.SqlParameter In aspParams
				If (Not p.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				ElseIf (TypeOf p.Value Is String) Then
					lstParams.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					lstParams.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next
			If (lstParams.Count > 0) Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using cnDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnDatabase.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSql, cnDatabase)
					cmdSelect.CommandTimeout = 15
					' Parameters are attached after the WHERE text is built, so the clause and the
					' collection always list the same names.
					cmdSelect.Parameters.AddRange(aspParams)
					Using adData As New SqlClient.SqlDataAdapter(cmdSelect)
						Using dt As New clsDtDORREZO_Profile
							adData.Fill(dt)
							If (dt.Rows.Count > 0) Then
								drData = DirectCast(dt.Rows(0), clsDrDORREZO_Profile)
							End If
						End Using
					End Using
				End Using
				cnDatabase.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Looks up one row by primary key and returns Nothing when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrDORREZO_Profile

		Dim drData As clsDrDORREZO_Profile = Nothing

		Try
			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile] WHERE [ID] = @ID"
			Using cnDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnDatabase.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSql, cnDatabase)
					cmdSelect.CommandTimeout = 15
					' AddWithValue infers SqlDbType.Int from the Integer argument, which matches
					' the Int type the update methods use for @ID.
					cmdSelect.Parameters.AddWithValue("@ID", intID)
					Using adData As New SqlClient.SqlDataAdapter(cmdSelect)
						Using dt As New clsDtDORREZO_Profile
							adData.Fill(dt)
							If (dt.Rows.Count > 0) Then
								drData = DirectCast(dt.Rows(0), clsDrDORREZO_Profile)
							End If
						End Using
					End Using
				End Using
				cnDatabase.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

		Return drData
	End Function
	''' <summary>
	''' Returns every row of the table in no guaranteed order. When the table is empty the result is
	''' an empty table; on success it is never Nothing. The returned table is not disposed here and
	''' belongs to the caller.
	''' </summary>
	Friend Shared Overloads Function GetDataTable() As clsDtDORREZO_Profile

		Dim dtData As clsDtDORREZO_Profile

		Try
			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"
			Using cnDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnDatabase.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSql, cnDatabase)
					cmdSelect.CommandTimeout = 15
					Using adData As New SqlClient.SqlDataAdapter(cmdSelect)
						' The table is created only after the connection and command are set up.
						' If Fill throws, the wrapped exception propagates and no table is
						' returned.
						dtData = New clsDtDORREZO_Profile
						adData.Fill(dtData)
					End Using
				End Using
				cnDatabase.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	''' <summary>
	''' Same as GetDataTable, but with strOrderBy appended as an ORDER BY clause. That text goes
	''' into the SQL verbatim, so it is checked against a pattern first.
	''' </summary>
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String) As clsDtDORREZO_Profile

		Dim dtData As clsDtDORREZO_Profile

		Try
			' The pattern accepts a comma-separated list of items. Each item is a plain or
			' bracketed identifier, optionally dotted, optionally followed by ASC or DESC in any
			' case; brackets may contain letters, digits, underscores and spaces. "Code DESC,
			' [Description]" passes, while text with a semicolon, quote or parenthesis fails. The
			' empty string also passes, because the whole list is optional.
			If (strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$")) Then
				' This is thrown inside the Try, so it reaches the caller wrapped again under the
				' GetDataTable message.
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			' Nothing, "" or whitespace adds no ORDER BY, giving unordered rows. The pattern does
			' not check that names are real columns, so an unknown name fails only when the server
			' runs the query.
			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]" & If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & strOrderBy)
			Using cnDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnDatabase.Open()
				Using cmdSelect As New SqlClient.SqlCommand(strSql, cnDatabase)
					cmdSelect.CommandTimeout = 15
					Using adData As New SqlClient.SqlDataAdapter(cmdSelect)
						dtData = New clsDtDORREZO_Profile
						adData.Fill(dtData)
					End Using
				End Using
				cnDatabase.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

End Class
