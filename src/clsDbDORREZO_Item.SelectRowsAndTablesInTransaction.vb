Partial Friend NotInheritable Class clsDbDORREZO_Item
	'''<summary>
	''' Returns a data row containing data retrieved from table "DORREZO_Item".
	''' </summary>
	''' <param name="scConnection">An open database connection in transation scope.</param>
	''' <param name="stTransaction">A valid database transaction.</param>
	''' <returns>If succesful, a populated data row, otherwise a null value is returned.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrDORREZO_Item
		' Stays Nothing only when the query returns no rows. With no filter the whole table is
		' read and only the first row the server sends back is kept.
		Dim drData As clsDbDORREZO_Item.clsDrDORREZO_Item = Nothing
		' Failures never return Nothing; they throw instead. ThreadAbortException is rethrown as
		' it is, so it keeps its type rather than being wrapped in an ApplicationException like
		' every other error.
		Try
			' Build the SQL string.
			Dim strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
			' Create the command builder.
			Using cmdCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' Set command timeout.
				cmdCommand.CommandTimeout = 15
				' Create the data adapter.
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
					' Create the data table.
					Using dtTable As New clsDbDORREZO_Item.clsDtDORREZO_Item
						' Attempt to fill the data table.
						daAdapter.Fill(dtTable)
						' Only return first row.
						If dtTable.Rows.Count > 0 Then drData = CType(dtTable.Rows(0), clsDbDORREZO_Item.clsDrDORREZO_Item)
					End Using
				End Using
			End Using

		Catch excError As Threading.ThreadAbortException
			' Do not log this exception.
			Throw
		Catch excError As Exception
			' Build error string.
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & excError.Message, excError)
		End Try
		' Return the data row.
		Return drData
	End Function

	'''<summary>
	''' Returns a data row containing data retrieved from table "DORREZO_Item".
	''' </summary>
	''' <param name="scConnection">An open database connection in transation scope.</param>
	''' <param name="stTransaction">A valid database transaction.</param>
	''' <param name="aspParams">A variable length array of SqlClient.SqlParameter objects use to limit which row to retrieve.</param>
	''' <returns>If succesful, a populated data row, otherwise a null value is returned.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrDORREZO_Item
		' Stays Nothing when no row matches the filter. Every failure, including the parameter
		' name check below, reaches the caller as an ApplicationException.
		Dim drData As clsDbDORREZO_Item.clsDrDORREZO_Item = Nothing
		' An empty ParamArray adds no WHERE clause, so the first row of the whole table is
		' returned. AddRange below attaches the caller's own SqlParameter objects to this command,
		' and ADO.NET lets a parameter sit in only one collection at a time, so pass new parameter
		' objects on each call.
		Try
			' Collection of parameters.
			Dim aryParamNames = New List(Of String)
			' Build the SQL string.
			Dim strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
			' Add database parameters.
			For Each scParam As SqlClient.SqlParameter In aspParams
				' The name is used twice: as the SQL placeholder and, with the '@' removed, as the
				' column name, so every parameter must be named after an DORREZO_Item column. This
				' exception is itself caught below and wrapped again, so the caller sees the
				' "clsDbDORREZO_Item.GetDataRow:" prefix before this text.
				If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
				' Example: a parameter named "@DepartmentID" gives "[DepartmentID] =
				' @DepartmentID". Trim strips '@' from both ends of the name. Conditions are
				' joined with AND, so each added parameter narrows the result.
				aryParamNames.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
			Next scParam
			' Add param names to SQL string.
			If aryParamNames.Count > 0 Then strSql &= " WHERE " & Join(aryParamNames.ToArray, " AND ")
			' Create the command builder.
			Using cmdCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' Set command timeout.
				cmdCommand.CommandTimeout = 15
				' Add parameters to the bulder.
				cmdCommand.Parameters.AddRange(aspParams)
				' Create the data adapter.
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
					' Create the data table.
					Using dtTable As New clsDbDORREZO_Item.clsDtDORREZO_Item
						' Attempt to fill the data table.
						daAdapter.Fill(dtTable)
						' Only return first row.
						If dtTable.Rows.Count > 0 Then drData = CType(dtTable.Rows(0), clsDbDORREZO_Item.clsDrDORREZO_Item)
					End Using
				End Using
			End Using

		Catch excError As Threading.ThreadAbortException
			' Do not log this exception.
			Throw
		Catch excError As Exception
			' Build error string.
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & excError.Message, excError)
		End Try
		' Return the data row.
		Return drData
	End Function

	'''<summary>
	''' Returns a data row containing data retrieved from table "DORREZO_Item".
	''' Uses the "Like" Select clause instead of the equal sign (=) for passed string parameters.
	''' </summary>
	''' <param name="scConnection">An open database connection in transation scope.</param>
	''' <param name="stTransaction">A valid database transaction.</param>
	''' <param name="aspParams">A variable length array of SqlClient.SqlParameter objects use to filter the output.</param>
	''' <returns>If succesful, a populated data row, otherwise a null value is returned.</returns>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrDORREZO_Item
		' Stays Nothing when no row matches; failures throw rather than return Nothing.
		Dim drData As clsDbDORREZO_Item.clsDrDORREZO_Item = Nothing
		' As in GetDataRow, no parameters means no WHERE clause and the first row of the whole
		' table.
		Try
			' Collection of parameters.
			Dim aryParamNames = New List(Of String)
			' Build the SQL string.
			Dim strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
			' Add database parameters.
			For Each scParam As SqlClient.SqlParameter In aspParams
				' Same naming rule as GetDataRow: the name without '@' must be an DORREZO_Item column.
				If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
				' The choice rests on the runtime type of Value, not on SqlDbType. A string value
				' gets LIKE. Anything else, including Nothing or DBNull, gets "=".
				If TypeOf scParam.Value Is String Then
					' Wildcards in the value act as patterns. For example, "ABC%" for
					' @ItemLookupCode matches every code that starts with ABC, and "_" matches any
					' single character. Literal % or _ in a search value must be escaped by the
					' caller.
					aryParamNames.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
				Else
					' A DBNull value here gives "[Column] = @Column", which matches no row under
					' the default ANSI_NULLS setting.
					aryParamNames.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
				End If
			Next scParam
			' Add param names to SQL string.
			If aryParamNames.Count > 0 Then strSql &= " WHERE " & Join(aryParamNames.ToArray, " AND ")
			' Create the command builder.
			Using cmdCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' Set command timeout.
				cmdCommand.CommandTimeout = 15
				' Add parameters to the bulder.
				cmdCommand.Parameters.AddRange(aspParams)
				' Create the data adapter.
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
					' Create the data table.
					Using dtTable As New clsDbDORREZO_Item.clsDtDORREZO_Item
						' Attempt to fill the data table.
						daAdapter.Fill(dtTable)
						' Only return first row.
						If dtTable.Rows.Count > 0 Then drData = CType(dtTable.Rows(0), clsDbDORREZO_Item.clsDrDORREZO_Item)
					End Using
				End Using
			End Using

		Catch excError As Threading.ThreadAbortException
			' Do not log this exception.
			Throw
		Catch excError As Exception
			' Build error string.
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & excError.Message, excError)
		End Try
		' Return the data row.
		Return drData
	End Function

	'''<summary>
	''' Returns a data row containing data retrieved from table "DORREZO_Item".
	''' The "intID" value is usually automatically generated by the database in the form of an Identity, Autonumber, Serial, or Sequence.
	''' </summary>
	''' <param name="scConnection">An open database connection in transation scope.</param>
	''' <param name="stTransaction">A valid database transaction.</param>
	''' <param name="intID">Data type Integer.</param>
	''' <returns>If succesful, a populated data row, otherwise a null value is returned.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDrDORREZO_Item
		' Stays Nothing when no row has this ID; failures throw.
		Dim drData As clsDbDORREZO_Item.clsDrDORREZO_Item = Nothing
		' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
		Try
			' Build the SQL string.
			Dim strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item] WHERE [ID] = @ID"
			' Create the command builder.
			Using cmdCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' Set command timeout.
				cmdCommand.CommandTimeout = 15
				' Add parameters.
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				' Create the data adapter.
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
					' Create the data table.
					Using dtTable As New clsDbDORREZO_Item.clsDtDORREZO_Item
						' Attempt to fill the data table.
						daAdapter.Fill(dtTable)
						' Only return first row.
						If dtTable.Rows.Count > 0 Then drData = CType(dtTable.Rows(0), clsDbDORREZO_Item.clsDrDORREZO_Item)
					End Using
				End Using
			End Using

		Catch excError As Threading.ThreadAbortException
			' Do not log this exception.
			Throw
		Catch excError As Exception
			' Build error string.
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & excError.Message, excError)
		End Try
		' Return the data row.
		Return drData
	End Function

	'''<summary>
	''' Returns all rows and columns from the "DORREZO_Item" database table.
	''' </summary>
	''' <param name="scConnection">An open database connection in transation scope.</param>
	''' <param name="stTransaction">A valid database transaction.</param>
	''' <returns>If succesful, a populated data table, otherwise a null value is returned.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtDORREZO_Item
		' Assigned only after the table is created; every failure throws, so the result is never
		' Nothing. A query with no rows gives an empty table.
		Dim dtTable As clsDbDORREZO_Item.clsDtDORREZO_Item
		' The table is returned undisposed and the caller owns it. A query that runs past the
		' 15-second timeout fails with a SqlException, which the catch wraps.
		Try
			' Build the SQL string.
			Dim strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
			' Create the command builder.
			Using cmdCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' Set command timeout.
				cmdCommand.CommandTimeout = 15
				' Create the data adapter.
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
					' Create the data table.
					dtTable = New clsDbDORREZO_Item.clsDtDORREZO_Item()
					' Attempt to fill the database table.
					daAdapter.Fill(dtTable)
				End Using
			End Using

		Catch excError As Threading.ThreadAbortException
			' Do not log this exception.
			Throw
		Catch excError As Exception
			' Build error string.
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & excError.Message, excError)
		End Try
		' Return the data table.
		Return dtTable
	End Function

	'''<summary>
	''' Returns all rows and columns from the "DORREZO_Item" database table, ordered by the specified clause.
	''' Parameter "strOrderBy" should contain a valid SQL "Order By" clause, including column names and the ASC or DESC operator.
	''' </summary>
	''' <param name="strOrderBy">An SQL Order By clause.</param>
	''' <param name="scConnection">An open database connection in transation scope.</param>
	''' <param name="stTransaction">A valid database transaction.</param>
	''' <returns>If succesful, a populated data table, otherwise a null value is returned.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtDORREZO_Item
		' Same contract as GetDataTable: an empty table when there are no rows, an exception on
		' failure, never Nothing.
		Dim dtTable As clsDbDORREZO_Item.clsDtDORREZO_Item
		' strOrderBy is joined straight into the SQL text, so it is checked before use. Nothing is
		' tested first because Regex.IsMatch throws on a null input, and OrElse skips that call.
		' The pattern allows only word characters, brackets, whitespace, commas and dots, and
		' needs at least one of them. For example, "[Description] ASC, ID DESC" passes, while an
		' empty string, quotes, semicolons, dashes and parentheses are rejected. The rejection is
		' wrapped by the catch below with the "clsDbDORREZO_Item.GetDataTable:" prefix.
		Try
			' Only allow column names, brackets, commas and sort keywords in the Order By clause.
			If strOrderBy Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			' Build the SQL string.
			Dim strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item] ORDER BY " & strOrderBy
			' Create the command builder.
			Using cmdCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' Set command timeout.
				cmdCommand.CommandTimeout = 15
				' Create the data adapter.
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
					' Create the data table.
					dtTable = New clsDbDORREZO_Item.clsDtDORREZO_Item()
					' Attempt to fill the database table.
					daAdapter.Fill(dtTable)
				End Using
			End Using

		Catch excError As Threading.ThreadAbortException
			' Do not log this exception.
			Throw
		Catch excError As Exception
			' Build error string.
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & excError.Message, excError)
		End Try
		' Return the data table.
		Return dtTable
	End Function

	'''<summary>
	''' Returns one or more rows containing data from the DORREZO_Item database table.
	''' </summary>
	''' <param name="scConnection">An open database connection in transation scope.</param>
	''' <param name="stTransaction">A valid database transaction.</param>
	''' <param name="aspParams">A variable length array of SqlClient.SqlParameter objects use to filter the output.</param>
	''' <returns>If succesful, a populated data table, otherwise a null value is returned.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtDORREZO_Item
		' Returns an empty table rather than Nothing when no row matches; failures throw.
		Dim dtTable As clsDbDORREZO_Item.clsDtDORREZO_Item
		' Without parameters this reads the whole table, the same as the parameterless overload.
		' The caller's parameter objects are attached to this command, so do not reuse them in
		' another call.
		Try
			' Collection of parameters.
			Dim aryParamNames = New List(Of String)
			' Build the SQL string.
			Dim strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
			' Add database parameters.
			For Each scParam As SqlClient.SqlParameter In aspParams
				' Each parameter name without '@' must be an DORREZO_Item column.
				If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
				' Uses equality only, even for string values; GetDataTableLike is the variant that
				' uses LIKE.
				aryParamNames.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
			Next scParam
			' Add param names to SQL string.
			If aryParamNames.Count > 0 Then strSql &= " WHERE " & Join(aryParamNames.ToArray, " AND ")
			' Create the command builder.
			Using cmdCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' Set command timeout.
				cmdCommand.CommandTimeout = 15
				' Add parameters to the bulder.
				cmdCommand.Parameters.AddRange(aspParams)
				' Create the data adapter.
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
					' Create the data table.
					dtTable = New clsDbDORREZO_Item.clsDtDORREZO_Item()
					' Attempt to fill the database table.
					daAdapter.Fill(dtTable)
				End Using
			End Using

		Catch excError As Threading.ThreadAbortException
			' Do not log this exception.
			Throw
		Catch excError As Exception
			' Build error string.
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & excError.Message, excError)
		End Try
		' Return the data table.
		Return dtTable
	End Function

	'''<summary>
	''' Returns one or more rows containing data from the DORREZO_Item database table, ordered by the specified number of columns.
	''' Parameter "strOrderBy" should contain a valid SQL "Order By" clause, including column names and the ASC or DESC operator.
	''' </summary>
	''' <param name="strOrderBy">An SQL Order By clause.</param>
	''' <param name="scConnection">An open database connection in transation scope.</param>
	''' <param name="stTransaction">A valid database transaction.</param>
	''' <param name="aspParams">A variable length array of SqlClient.SqlParameter objects use to filter the output.</param>
	''' <returns>If succesful, a populated data table, otherwise a null value is returned.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtDORREZO_Item
		' An empty table when nothing matches, an exception on failure, never Nothing.
		Dim dtTable As clsDbDORREZO_Item.clsDtDORREZO_Item
		' Filters use equality only, as in GetDataTable.
		Try
			' Collection of parameters.
			Dim aryParamNames = New List(Of String)
			' Build the SQL string.
			Dim strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
			' Add database parameters.
			For Each scParam As SqlClient.SqlParameter In aspParams
				' Each parameter name without '@' must be an DORREZO_Item column.
				If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
				' Example: "@TaxID" gives "[TaxID] = @TaxID", joined to the others with AND.
				aryParamNames.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
			Next scParam
			' Add param names to SQL string.
			If aryParamNames.Count > 0 Then strSql &= " WHERE " & Join(aryParamNames.ToArray, " AND ")
			' Only allow column names, brackets, commas and sort keywords in the Order By clause.
			If strOrderBy Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			' ORDER BY must follow the WHERE clause, so the filter is built first and the sort is
			' added last. The pattern check just above is the only check on strOrderBy before it
			' enters the SQL text.
			strSql &= " ORDER BY " & strOrderBy
			' Create the command builder.
			Using cmdCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' Set command timeout.
				cmdCommand.CommandTimeout = 15
				' Add parameters to the bulder.
				cmdCommand.Parameters.AddRange(aspParams)
				' Create the data adapter.
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
					' Create the data table.
					dtTable = New clsDbDORREZO_Item.clsDtDORREZO_Item()
					' Attempt to fill the database table.
					daAdapter.Fill(dtTable)
				End Using
			End Using

		Catch excError As Threading.ThreadAbortException
			' Do not log this exception.
			Throw
		Catch excError As Exception
			' Build error string.
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & excError.Message, excError)
		End Try
		' Return the data table.
		Return dtTable
	End Function

	'''<summary>
	''' Returns one or more rows containing data from the DORREZO_Item database table.
	''' Uses the "Like" Select clause instead of the equal sign (=) for passed string parameters.
	''' </summary>
	''' <param name="scConnection">An open database connection in transation scope.</param>
	''' <param name="stTransaction">A valid database transaction.</param>
	''' <param name="aspParams">A variable length array of SqlClient.SqlParameter objects use to filter the output.</param>
	''' <returns>If succesful, a populated data table, otherwise a null value is returned.</returns>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtDORREZO_Item
		' Returns an empty table rather than Nothing when nothing matches; failures throw.
		Dim dtTable As clsDbDORREZO_Item.clsDtDORREZO_Item
		' Without parameters there is no WHERE clause and every row is returned.
		Try
			' Collection of parameters.
			Dim aryParamNames = New List(Of String)
			' Build the SQL string.
			Dim strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
			' Add database parameters.
			For Each scParam As SqlClient.SqlParameter In aspParams
				' Each parameter name without '@' must be an DORREZO_Item column.
				If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
				' The runtime type of Value decides the operator: strings get LIKE, all other
				' values and Nothing or DBNull get "=".
				If TypeOf scParam.Value Is String Then
					' Example: "%bolt%" for @Description returns every item whose description
					' contains "bolt".
					aryParamNames.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
				Else
					' A DBNull value gives "= @Column", which matches no row under the default
					' ANSI_NULLS setting.
					aryParamNames.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
				End If
			Next scParam
			' Add param names to SQL string.
			If aryParamNames.Count > 0 Then strSql &= " WHERE " & Join(aryParamNames.ToArray, " AND ")
			' Create the command builder.
			Using cmdCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				' Set command timeout.
				cmdCommand.CommandTimeout = 15
				' Add parameters to the bulder.
				cmdCommand.Parameters.AddRange(aspParams)
				' Create the data adapter.
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
					' Create the data table.
					dtTable = New clsDbDORREZO_Item.clsDtDORREZO_Item()
					' Attempt to fill the database table.
					daAdapter.Fill(dtTable)
				End Using
			End Using

		Catch excError As Threading.ThreadAbortException
			' Do not log this exception.
			Throw
		Catch excError As Exception
			' Build error string.
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & excError.Message, excError)
		End Try
		' Return the data table.
		Return dtTable
	End Function
End Class
