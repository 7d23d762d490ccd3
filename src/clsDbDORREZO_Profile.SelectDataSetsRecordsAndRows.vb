' Reads rows of the DORREZO_Profile table into a typed DataSet, or returns the first row as a
' typed data row. The methods that take a parameter array build their WHERE clause from the
' parameter names: "@Name" becomes "[Name]", and the conditions are joined with AND. The Like
' variants compare string values with LIKE instead of "=". The Sort variants append an ORDER BY
' whose text must first pass ValidateOrderBy against astrSortColumns. Each DataSet method opens
' its own connection from Settings.RmsConnectionString, while GetDataRow runs on a connection the
' caller supplies.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Profile

	''' <summary>
	''' Allow-list used by ValidateOrderBy, matched case-insensitively; it names the same columns as
	''' the SELECT lists below, so a column added to the queries cannot be sorted on until it is
	''' also added here.
	''' </summary>
	Private Shared ReadOnly astrSortColumns As String() = {"ID", "Code", "Description", "SeqNoInMatrix", "UseAttributes", "UserFields", "CreateMode", "CreateQty", "MatrixTitleID1", "MatrixTitleID2", "MatrixTitleID3", "ItemLookupCodeMask", "DescriptionMask", "ExtendedDescriptionMask", "BinLocationMask", "SubDescription1Mask", "SubDescription2Mask", "SubDescription3Mask", "LinkedLookupCodeMask", "LinkedDescriptionMask", "FormulaOrder", "CostFormula", "ReplacementCostFormula", "PriceFormula", "PriceAFormula", "PriceBFormula", "PriceCFormula", "ItemTaxID", "ItemBarcodeFormat", "SupplierTaxRate"}

	' Accepts only a comma separated list of table columns, each optionally followed by ASC or DESC
	Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
		' An empty sort string means no particular order, which still needs an expression after ORDER BY.
		If String.IsNullOrEmpty(strOrderBy) Then Return "(SELECT NULL)"
		' Each comma-separated term is checked on its own. For example, "Code DESC, [ID]" gives
		' the terms "Code DESC" and " [ID]", which split into {"Code","DESC"} and {"[ID]"}. "[ID]"
		' is then stripped to "ID", so both terms pass.
		For Each strTerm As String In strOrderBy.Split(","c)
			' Only spaces separate words, and empty entries are dropped so that repeated spaces
			' are harmless. A tab inside a term leaves it as one word, which matches no column, so
			' the term is rejected.
			Dim astrWords As String() = strTerm.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
			' A term is rejected if it is empty (a trailing comma in "Code," gives one), has more
			' than two words, names a column missing from astrSortColumns after its surrounding
			' brackets are removed, or has a second word other than ASC or DESC in any letter
			' case.
			If astrWords.Length = 0 OrElse astrWords.Length > 2 OrElse Not astrSortColumns.Contains(astrWords(0).TrimStart("["c).TrimEnd("]"c), StringComparer.OrdinalIgnoreCase) OrElse (astrWords.Length = 2 AndAlso Not (astrWords(1).ToUpperInvariant() = "ASC" OrElse astrWords(1).ToUpperInvariant() = "DESC")) Then
				' The error message carries the whole string, not just the bad term. Callers run
				' this inside their Try blocks, so the exception reaches them wrapped in their own
				' ApplicationException.
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		Next
		' The string is returned exactly as checked, so the text placed after ORDER BY is the
		' validated text and nothing rebuilt from it.
		Return strOrderBy
	End Function

#Region "Select"
	'***********************************************************************
	'*
	'*	Function:		GetDataSetSort
	'*
	'*	Parameters:		Params... : SqlParameter - Any number of SQL Parameters
	'*
	'*	Returns:		A typed DataSet supplied be a stored procedure or SQL statement
	'*
	'***********************************************************************

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsDORREZO_Profile
		Try
			Dim astrConditions As New List(Of String)

			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"

			' Every parameter adds one equality condition. For example, @Code and @ID produce
			' "[Code] = @Code AND [ID] = @ID". The parameter name therefore has to match a column
			' name.
			For Each spParam In aspParams
				' The leading "@" is required both to mark the value as a SQL parameter and to
				' derive the column name from what follows it.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim("@"c) removes "@" from both ends of the name, and the bracketed result is
				' used as the column.
				astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' With no parameters there is no WHERE clause, and every row of the table is returned.
			If astrConditions.Count > 0 Then
				strSql &= " WHERE " & String.Join(" AND ", astrConditions.ToArray())
			End If

			' ORDER BY has to follow the WHERE clause. An invalid sort string throws here, before
			' any connection is opened.
			strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					' Each query gets 15 seconds. A slower query raises a timeout, and the catch
					' below wraps it.
					scCommand.CommandTimeout = 15
					' The caller's own SqlParameter objects join this command's collection.
					' ADO.NET allows a parameter in only one collection, so the same objects
					' should not be passed to another call.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Assigning to the function name sets the return value. The new typed
						' DataSet is what Fill loads.
						GetDataSetSort = New clsDsDORREZO_Profile
						' Filling under the name "DORREZO_Profile" targets the table of that name in
						' the DataSet. If no row matches, the caller gets an empty DataSet, never
						' Nothing.
						sdaAdapter.Fill(GetDataSetSort, "DORREZO_Profile")
					End Using
				End Using
				' Closing explicitly releases the connection even before the Using block disposes
				' it.
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged. This catch comes before the general one so
			' that an abort is never wrapped.
			Throw
		Catch ex As Exception
			' Every other failure, including a rejected sort string, becomes an
			' ApplicationException whose message includes the original message and which keeps the
			' original as its inner exception.
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataSet: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
	End Function

	'***********************************************************************
	'*
	'*	Function:		GetDataSetLike
	'*
	'*	Parameters:		Params... : SqlParameter - Any number of SQL Parameters
	'*
	'*	Returns:		A typed DataSet supplied be a stored procedure or SQL statement
	'*
	'***********************************************************************

	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsDORREZO_Profile
		Try
			Dim astrConditions As New List(Of String)

			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The comparison operator follows the runtime type of the value. A String value
				' such as "AB%" gives "[Code] LIKE @Code" and matches codes starting with AB,
				' while a string without wildcards matches only the exact text. An Int32 or a
				' DBNull value is not a String, so it gets "=".
				If TypeOf spParam.Value Is String Then
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If astrConditions.Count > 0 Then
				strSql &= " WHERE " & String.Join(" AND ", astrConditions.ToArray())
			End If

			' With no ORDER BY, the order of the returned rows is left to the server.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetDataSetLike = New clsDsDORREZO_Profile
						sdaAdapter.Fill(GetDataSetLike, "DORREZO_Profile")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataSet: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
	End Function

	'***********************************************************************
	'*
	'*	Function:		GetDataSetLikeSort
	'*
	'*	Parameters:		Params... : SqlParameter - Any number of SQL Parameters
	'*
	'*	Returns:		A typed DataSet supplied be a stored procedure or SQL statement
	'*
	'***********************************************************************

	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsDORREZO_Profile
		Try
			Dim astrConditions As New List(Of String)

			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The operator is chosen per parameter in the same way as in GetDataSetLike, so a
				' single call can mix LIKE and "=" conditions.
				If TypeOf spParam.Value Is String Then
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If astrConditions.Count > 0 Then
				strSql &= " WHERE " & String.Join(" AND ", astrConditions.ToArray())
			End If

			' The sort is added after the mixed LIKE and "=" conditions and is checked by
			' ValidateOrderBy before the query runs.
			strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetDataSetLikeSort = New clsDsDORREZO_Profile
						sdaAdapter.Fill(GetDataSetLikeSort, "DORREZO_Profile")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataSet: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
	End Function

	'***********************************************************************
	'*
	'*	Function:		GetDataSet
	'*
	'*	Parameters:		intID : Int32 - The initial value for the primary key in the database.
	'*
	'*	Returns:		A typed DataSet containing the records with the given primary key
	'*
	'***********************************************************************

	Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsDORREZO_Profile
		Try
			' The filter is fixed to the ID column, so only the given key's rows come back, and an
			' unknown ID yields an empty table.
			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile] WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as
					' an integer.
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetDataSet = New clsDsDORREZO_Profile
						sdaAdapter.Fill(GetDataSet, "DORREZO_Profile")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataSet: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
	End Function

	'***********************************************************************
	'*
	'*	Function:		GetDataSetSort
	'*
	'*	Parameters:		intID : Int32 - The initial value for the primary key in the database.
	'*
	'*	Returns:		A typed DataSet containing the records with the given primary key
	'*
	'***********************************************************************

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsDORREZO_Profile
		Try
			' Unlike the parameter-array overload, the WHERE clause is fixed here. A call that
			' passes an Int32 after the sort string resolves to this overload, while SqlParameter
			' arguments resolve to the other one.
			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The key is bound as a parameter while the sort text is spliced into the SQL.
					' That is why only the sort text goes through ValidateOrderBy.
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsDORREZO_Profile
						sdaAdapter.Fill(GetDataSetSort, "DORREZO_Profile")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataSet: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
	End Function

	'***********************************************************************
	'*
	'*	Function:		GetRecord
	'*
	'*	Parameters:		intID : Int32 - The initial value for the primary key in the database.
	'*
	'*	Returns:		A typed DataSet containing one record
	'*
	'***********************************************************************

	Friend Shared Function GetRecord(ByVal intID As Int32) As clsDsDORREZO_Profile
		Try
			' The query is the same as in GetDataSet(intID). The two methods differ only in the
			' method name reported in the error message.
			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile] WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' If no row has this ID, the result is an empty DataSet, not Nothing.
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsDORREZO_Profile
						sdaAdapter.Fill(GetRecord, "DORREZO_Profile")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetRecord: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
	End Function

	'***********************************************************************
	'*
	'*	Function:		GetRecord
	'*
	'*	Parameters:		Params... : SqlParameter - Any number of SQL Parameters
	'*
	'*	Returns:		A typed DataSet supplied be a stored procedure or SQL statement
	'*
	'***********************************************************************

	Friend Shared Function GetRecord(ByVal ParamArray aspParams As SqlParameter()) As clsDsDORREZO_Profile
		Try
			Dim astrConditions As New List(Of String)

			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"

			' The conditions are built the same way as in GetDataSetSort, with an equality test
			' for every parameter, but no ORDER BY is added.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' If no parameters are passed, the "record" result holds the whole table.
			If astrConditions.Count > 0 Then
				strSql &= " WHERE " & String.Join(" AND ", astrConditions.ToArray())
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsDORREZO_Profile
						sdaAdapter.Fill(GetRecord, "DORREZO_Profile")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetRecord: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
	End Function

	'***********************************************************************
	'*
	'*	Function:		GetRecordLike
	'*
	'*	Parameters:		Params... : SqlParameter - Any number of SQL Parameters
	'*
	'*	Returns:		A typed DataSet supplied be a stored procedure or SQL statement
	'*
	'***********************************************************************

	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsDORREZO_Profile
		Try
			Dim astrConditions As New List(Of String)

			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' A String value selects LIKE, and any other value type selects "=", as in
				' GetDataSetLike.
				If TypeOf spParam.Value Is String Then
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If astrConditions.Count > 0 Then
				strSql &= " WHERE " & String.Join(" AND ", astrConditions.ToArray())
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The parameters are attached after the SQL text is built. The names in the
					' text and the names in the collection come from the same objects, so they
					' always match.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsDORREZO_Profile
						sdaAdapter.Fill(GetRecordLike, "DORREZO_Profile")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetRecord: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
	End Function

	'***********************************************************************
	'*
	'*	Function:		GetDataRow
	'*
	'*	Parameters:		scConnection : SqlConnection - Connection to the database server
	'*
	'*	Returns:		A reference to the first typed data row, or Nothing
	'*
	'***********************************************************************


	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbDORREZO_Profile.clsDrDORREZO_Profile
		' The result starts as Nothing, which is what the caller gets when the table is empty.
		Dim drRow As clsDbDORREZO_Profile.clsDrDORREZO_Profile = Nothing
		Try
			' There is no WHERE or ORDER BY, so the row returned is whichever row the server sends
			' first.
			Dim strSql As String = "SELECT [ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate] FROM [DORREZO_Profile]"

			' The caller owns the connection, and this method never closes or disposes it.
			' SqlDataAdapter.Fill opens a closed connection and closes it again, so the connection
			' may be passed open or closed.
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' The typed table is filled directly, without a DataSet around it.
					Using dtTable As New clsDbDORREZO_Profile.clsDtDORREZO_Profile
						sdaAdapter.Fill(dtTable)
						' Only the first row is kept. Further rows are read and then discarded.
						If dtTable.Rows.Count > 0 Then
							' The cast depends on clsDtDORREZO_Profile creating rows of type
							' clsDrDORREZO_Profile, and it fails if the table produces another row
							' type.
							drRow = CType(dtTable.Rows(0), clsDbDORREZO_Profile.clsDrDORREZO_Profile)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			' As in the other methods, thread aborts pass through without being wrapped.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow: Error retrieving data from table ""DORREZO_Profile"": " & ex.Message, ex)
		End Try
		' The return comes after the Try block, so a missing row yields Nothing rather than an
		' exception.
		Return drRow
	End Function

#End Region

End Class
