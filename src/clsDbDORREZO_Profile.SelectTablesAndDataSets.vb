' Reads rows of the DORREZO_Profile table, from the database named by
' Settings.RmsConnectionString, into a new clsDtDORREZO_Profile table or clsDsDORREZO_Profile
' dataset. Every function builds a SELECT with the same column list. Some add a WHERE clause built
' from the names of the SqlParameters passed in, or a fixed [ID] test, and the Sort variants add
' an ORDER BY from caller text. Each call opens its own connection, fills a new container and
' disposes the connection, so calls share no state and need no particular order. Failures reach
' the caller as an ApplicationException wrapping the cause, except thread aborts, which pass
' through unchanged.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Profile

#Region "GetDataTable"

	''' <summary>
	''' Get a strongly typed datatable of clsDtDORREZO_Profile containing matching records.
	''' </summary>
	''' <param name="aspParams">Data access parameters.</param>
	Friend Overloads Shared Function GetDataTable(ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Profile
	
		' Everything, including the '@' check below, runs inside this Try. A bad parameter name
		' therefore reaches the caller as an ApplicationException nested inside the outer
		' ApplicationException raised by the general Catch.
		Try
			
			'Compile the SQL WHERE clause based on the supplied parameters
			Dim aliWhere As List(Of String) = New List(Of String)
			Dim strSQL As String

			' With no parameters, this unfiltered SELECT returns every row in the table.
			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"
			
			' An empty aspParams array, from a call with no arguments, leaves aliWhere empty, so
			' no WHERE clause is added and all rows come back.
			For Each sqlParam As SqlParameter In aspParams
				' Without this check, a parameter named "Code" would produce "[Code] = Code",
				' which compares the column with itself instead of with the parameter value.
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				
				' The column name is the parameter name with '@' trimmed from both ends, so
				' "@Code" yields "[Code] = @Code". Parameter names must therefore match column
				' names of the table exactly.
				aliWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next
			
			If aliWhere.Count > 0 Then
				' Example: parameters @Code and @CreateMode give "WHERE [Code] = @Code AND
				' [CreateMode] = @CreateMode", so a row must meet every condition to be returned.
				strSQL &= " WHERE " & String.Join(" AND ", aliWhere.ToArray)
			End If

			' The connection is opened and disposed within this call and is never held open
			' between calls.
			Using cnRms As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnRms.Open()

				Using cmSelect As New SqlClient.SqlCommand(strSQL, cnRms)
					' The value is in seconds. A query that runs longer raises a SqlException,
					' which the general Catch below wraps.
					cmSelect.CommandTimeout = 15
					' The same SqlParameter objects that named the WHERE columns also supply the
					' values. A SqlParameter can belong to only one command's collection, so
					' callers pass new instances on each call instead of reusing them.
					cmSelect.Parameters.AddRange(aspParams)

					Using daData As New SqlClient.SqlDataAdapter(cmSelect)
						' Assigning to the function name sets the return value. If no rows match,
						' the caller gets an empty table, not Nothing.
						GetDataTable = New clsDtDORREZO_Profile
						' Result columns map to the typed table by name, so the SELECT list must
						' stay in step with the columns of clsDtDORREZO_Profile.
						daData.Fill(GetDataTable)
					End Using
				End Using

				' Disposal at End Using also closes the connection, and that is what releases it
				' when Fill throws and this line is skipped.
				cnRms.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' This Catch comes first so that a thread abort propagates as itself instead of being
			' wrapped by the general Catch below.
			Throw

		Catch ex As Exception
			' The original exception is kept as InnerException, and only its message is copied
			' into the new text.
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get a strongly typed datatable of clsDtDORREZO_Profile containing matching records ordered by the defined strOrderBy parameter.
	''' </summary>
	''' <param name="strOrderBy">The "order by" SQL Clause.</param>
	''' <param name="aspParams">Data access parameters.</param>
	Friend Overloads Shared Function GetDataTableSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Profile
	
		' This function filters exactly as the parameter overload of GetDataTable does, then
		' appends an ORDER BY built from caller text.
		Try
			
			'Compile the SQL WHERE clause based on the supplied parameters
			Dim aliWhere As List(Of String) = New List(Of String)
			Dim strSQL As String

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"
			
			For Each sqlParam As SqlParameter In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				
				aliWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next
			
			If aliWhere.Count > 0 Then
				strSQL &= " WHERE " & String.Join(" AND ", aliWhere.ToArray)
			End If

			' strOrderBy is inserted verbatim and must be a valid SQL ordering, such as "[Code]
			' DESC, [ID]". An empty string leaves a bare ORDER BY, which fails on the server and
			' comes back as an ApplicationException.
			strSQL &= " ORDER BY " & strOrderBy

			Using cnRms As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnRms.Open()

				Using cmSelect As New SqlClient.SqlCommand(strSQL, cnRms)
					cmSelect.CommandTimeout = 15
					cmSelect.Parameters.AddRange(aspParams)

					Using daData As New SqlClient.SqlDataAdapter(cmSelect)
						GetDataTableSort = New clsDtDORREZO_Profile
						daData.Fill(GetDataTableSort)
					End Using
				End Using

				cnRms.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get a strongly typed datatable of clsDtDORREZO_Profile containing "like" matching records.
	''' </summary>
	''' <param name="aspParams">Data access parameters.</param>
    Friend Overloads Shared Function GetDataTableLike(ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Profile

		' This function filters like GetDataTable, except that string values are compared with
		' LIKE instead of equality.
		Try
			
			'Compile the SQL WHERE clause based on the supplied parameters
			Dim aliWhere As List(Of String) = New List(Of String)
			Dim strSQL As String

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"

			For Each sqlParam As SqlParameter In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)

				' TypeOf Nothing Is String evaluates to False, so a parameter whose Value is
				' Nothing, DBNull or any non-string type takes the equality branch.
				If TypeOf sqlParam.Value Is String Then
					' No wildcards are added here, so the caller puts any % or _ into the value
					' itself. For example, Value "AB%" on "@Code" gives "[Code] LIKE @Code" and
					' matches every code that starts with AB.
					aliWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)

				Else
					' Example: an Integer value of 3 on "@CreateMode" yields "[CreateMode] =
					' @CreateMode".
					aliWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)

				End If
			Next

			If aliWhere.Count > 0 Then
				strSQL &= " WHERE " & String.Join(" AND ", aliWhere.ToArray)
			End If

			Using cnRms As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnRms.Open()

				Using cmSelect As New SqlClient.SqlCommand(strSQL, cnRms)
					cmSelect.CommandTimeout = 15
					cmSelect.Parameters.AddRange(aspParams)

					Using daData As New SqlClient.SqlDataAdapter(cmSelect)
						GetDataTableLike = New clsDtDORREZO_Profile
						daData.Fill(GetDataTableLike)
					End Using
				End Using

				cnRms.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get a strongly typed datatable of clsDtDORREZO_Profile containing "like" matching records.
	''' </summary>
	''' <param name="strOrderBy">The "order by" SQL Clause.</param>
	''' <param name="aspParams">Data access parameters.</param>
    Friend Overloads Shared Function GetDataTableLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Profile

		' This function combines the per-type LIKE or equality filtering of GetDataTableLike with
		' the ORDER BY appending of GetDataTableSort.
		Try
			
			'Compile the SQL WHERE clause based on the supplied parameters
			Dim aliWhere As List(Of String) = New List(Of String)
			Dim strSQL As String

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"

			For Each sqlParam As SqlParameter In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)

				If TypeOf sqlParam.Value Is String Then
					aliWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)

				Else
					aliWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)

				End If
			Next

			If aliWhere.Count > 0 Then
				strSQL &= " WHERE " & String.Join(" AND ", aliWhere.ToArray)
			End If

			' The ORDER BY is appended only after the WHERE clause is complete, because SQL
			' requires it to follow WHERE.
			strSQL &= " ORDER BY " & strOrderBy

			Using cnRms As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnRms.Open()

				Using cmSelect As New SqlClient.SqlCommand(strSQL, cnRms)
					cmSelect.CommandTimeout = 15
					cmSelect.Parameters.AddRange(aspParams)

					Using daData As New SqlClient.SqlDataAdapter(cmSelect)
						GetDataTableLikeSort = New clsDtDORREZO_Profile
						daData.Fill(GetDataTableLikeSort)
					End Using
				End Using

				cnRms.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get a strongly typed datatable of clsDtDORREZO_Profile containing matching records according to the specified primary key.
	''' </summary>
	''' <param name="intID">[ID], [int]</param>
    Friend Overloads Shared Function GetDataTable(intID As Integer) As clsDtDORREZO_Profile

		' Under Option Strict, an Integer argument binds to this overload, because an Integer does
		' not convert to SqlParameter. GetDataTable(5) therefore runs "WHERE [ID] = @ID" with @ID
		' set to 5.
		Try
			
			Dim strSQL As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile] WHERE [ID] = @ID"

			Using cnRms As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnRms.Open()

				Using cmSelect As New SqlClient.SqlCommand(strSQL, cnRms)
					cmSelect.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer value, so @ID is sent as
					' an int parameter.
					cmSelect.Parameters.AddWithValue("@ID", intID)

					Using daData As New SqlClient.SqlDataAdapter(cmSelect)
						GetDataTable = New clsDtDORREZO_Profile
						daData.Fill(GetDataTable)
					End Using
				End Using

				cnRms.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get a strongly typed datatable of clsDtDORREZO_Profile containing matching records according to the specified primary key.
	''' </summary>
	''' <param name="strOrderBy">The "order by" SQL Clause.</param>
	''' <param name="intID">[ID], [int]</param>
    Friend Overloads Shared Function GetDataTableSort(strOrderBy As String, intID As Integer) As clsDtDORREZO_Profile

		Try
			
			' The ID filter is fixed in the text, so strOrderBy follows it directly. The ordering
			' only changes the result when several rows share the given ID.
			Dim strSQL As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cnRms As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnRms.Open()

				Using cmSelect As New SqlClient.SqlCommand(strSQL, cnRms)
					cmSelect.CommandTimeout = 15
					cmSelect.Parameters.AddWithValue("@ID", intID)

					Using daData As New SqlClient.SqlDataAdapter(cmSelect)
						GetDataTableSort = New clsDtDORREZO_Profile
						daData.Fill(GetDataTableSort)
					End Using
				End Using

				cnRms.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "GetDataSet"

	''' <summary>
	''' Get a strongly typed dataset of clsDsDORREZO_Profile containing all records.
	''' </summary>
    Friend Shared Function GetDataSet() As clsDsDORREZO_Profile

		Try
			
			' There is no WHERE clause and no parameter, so every row of the table is loaded into
			' the dataset.
			Dim strSQL As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"

			Using cnRms As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnRms.Open()

				Using cmSelect As New SqlClient.SqlCommand(strSQL, cnRms)
					cmSelect.CommandTimeout = 15

					Using daData As New SqlClient.SqlDataAdapter(cmSelect)
						' The typed dataset is created before Fill so that rows land in its
						' predefined table rather than in one built by the adapter.
						GetDataSet = New clsDsDORREZO_Profile
						' The name "DORREZO_Profile" directs rows into the typed dataset's table of
						' that name. Any other name would add a separate untyped table.
						daData.Fill(GetDataSet, "DORREZO_Profile")
					End Using
				End Using

				cnRms.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The message prefix names GetDataSet, which lets failures in the dataset functions be
			' told apart from those in the GetDataTable family.
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataSet: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get a strongly typed dataset of clsDsDORREZO_Profile containing all records.
	''' </summary>
	''' <param name="strOrderBy">The "order by" SQL Clause.</param>
    Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsDORREZO_Profile

		Try
			
			' strOrderBy is concatenated straight after the table name. For example,
			' "[Description]" yields "FROM [DORREZO_Profile] ORDER BY [Description]".
			Dim strSQL As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile] ORDER BY " & strOrderBy

			Using cnRms As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnRms.Open()

				Using cmSelect As New SqlClient.SqlCommand(strSQL, cnRms)
					cmSelect.CommandTimeout = 15

					Using daData As New SqlClient.SqlDataAdapter(cmSelect)
						GetDataSetSort = New clsDsDORREZO_Profile
						' Fill adds rows in the order the server returns them, so the typed
						' table's rows follow strOrderBy.
						daData.Fill(GetDataSetSort, "DORREZO_Profile")
					End Using
				End Using

				cnRms.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataSet: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get a strongly typed dataset of clsDsDORREZO_Profile containing matching records.
	''' </summary>
	''' <param name="aspParams">Data access parameters.</param>
    Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Profile

		' Uses the same equality-only filter as GetDataTable but fills the dataset's DORREZO_Profile
		' table.
		Try
			
			'Compile the SQL WHERE clause based on the supplied parameters
			Dim aliWhere As List(Of String) = New List(Of String)
			Dim strSQL As String

			strSQL = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"

			For Each sqlParam As SqlParameter In aspParams
				' As in GetDataTable, this check runs inside the Try, so its exception arrives
				' wrapped in the outer ApplicationException.
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)

				' Example: "@ItemTaxID" becomes "[ItemTaxID] = @ItemTaxID". Only equality is used
				' here, even for string values.
				aliWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next

			' A call with no arguments binds to the parameterless GetDataSet above instead of
			' expanding this ParamArray. Either way the result holds all rows.
			If aliWhere.Count > 0 Then
				strSQL &= " WHERE " & String.Join(" AND ", aliWhere.ToArray)
			End If

			Using cnRms As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnRms.Open()

				Using cmSelect As New SqlClient.SqlCommand(strSQL, cnRms)
					cmSelect.CommandTimeout = 15
					' These are the same objects that named the WHERE columns, so each placeholder
					' in the text has a matching value.
					cmSelect.Parameters.AddRange(aspParams)

					Using daData As New SqlClient.SqlDataAdapter(cmSelect)
						GetDataSet = New clsDsDORREZO_Profile
						daData.Fill(GetDataSet, "DORREZO_Profile")
					End Using
				End Using

				cnRms.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataSet: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
