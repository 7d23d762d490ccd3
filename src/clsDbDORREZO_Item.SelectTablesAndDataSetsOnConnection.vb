Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDORREZO_Item

	#Region " Selection Methods "

		''' <summary>
		''' Checks that an ORDER BY clause holds only column names, each optionally followed by ASC or DESC.
		''' </summary>
		Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
			' Null or empty text is returned unchanged. Every caller appends the result after "
			' ORDER BY ", so an empty clause leaves a statement ending in ORDER BY, which SQL
			' Server rejects. Callers of the Sort methods must therefore supply at least one term.
			If String.IsNullOrEmpty(strOrderBy) Then
				Return strOrderBy
			End If
			' A bracketed name may not itself contain '[' or ']', so a column whose name needs an
			' escaped ']]' cannot be given here.
			Dim strTerm As String = "(?:\[[^\[\]]+\]|\w+)(?:\.(?:\[[^\[\]]+\]|\w+))*(?:\s+(?:ASC|DESC))?"
			' The whole clause must be one or more comma-separated terms. Each term is a bare word
			' or a bracketed name, optionally dotted, optionally followed by ASC or DESC in any
			' case. For example "[Description] DESC, ID" and "dbo.DORREZO_Item.Price asc" pass, while
			' "Price * 2" or "ID DESC; SELECT 1" throw. A bare number such as "2 DESC" also
			' passes, and SQL Server reads it as a column position in the select list.
			If Not Regex.IsMatch(strOrderBy, "^\s*" & strTerm & "(?:\s*,\s*" & strTerm & ")*\s*$", RegexOptions.IgnoreCase) Then
				Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			Return strOrderBy
		End Function

		''' <summary>
		''' Returns a clsDtDORREZO_Item containing all records in the DORREZO_Item table. 
		''' </summary>
		''' <param name="scConnection">A SqlConnection to the Web database.</param>
		''' <returns>Returns a clsDtDORREZO_Item containing all records in the DORREZO_Item table.</returns>
		Friend Shared Function GetDataTable( _
		 ByVal scConnection As SqlConnection _
		 ) As clsDbDORREZO_Item.clsDtDORREZO_Item

			Try
				' The same column list is repeated in every method of this region. A column added
				' or removed in one must be changed in all of them and in clsDtDORREZO_Item, or the
				' overloads will return differently shaped tables.
				Dim strSql As String = "SELECT" _
						 & " [ID]" _
						 & ", [ItemLookupCode]" _
						 & ", [Description]" _
						 & ", [DepartmentID]" _
						 & ", [CategoryID]" _
						 & ", [SubDescription1]" _
						 & ", [SubDescription2]" _
						 & ", [SubDescription3]" _
						 & ", [Weight]" _
						 & ", [BinLocation]" _
						 & ", [ExtendedDescription]" _
						 & ", [Notes]" _
						 & ", [Price]" _
						 & ", [PriceA]" _
						 & ", [PriceB]" _
						 & ", [PriceC]" _
						 & ", [Cost]" _
						 & ", [ReplacementCost]" _
						 & ", [TaxID]" _
						 & ", [ItemType]" _
						 & ", [SupplierID]" _
						 & ", [SupplierCost]" _
						 & ", [ReorderNumber]" _
						 & ", [MasterPackQuantity]" _
						 & ", [BarcodeFormat]" _
						 & ", [PictureName]" _
						 & ", [TagAlongItem]" _
						 & ", [TagAlongQuantity]" _
						 & ", [ParentItem]" _
						 & ", [ParentQuantity]" _
						 & ", [ItemClassID]" _
						 & ", [ItemClassDetail1]" _
						 & ", [ItemClassDetail2]" _
						 & ", [ItemClassDetail3]" _
						 & ", [AttributeID]" _
						 & ", [Attribute0]" _
						 & ", [Attribute1]" _
						 & ", [Attribute2]" _
						 & ", [Attribute3]" _
						 & ", [UserFieldID]" _
						 & ", [UserField1]" _
						 & ", [UserField2]" _
						 & ", [UserField3]" _
						 & ", [UserField4]" _
						 & ", [UserField5]" _
						 & ", [Include]" _
						 & ", [Existed]" _
						 & ", [SequenceNo]" _
						 & ", [Alias]" _
						 & ", [ReorderPoint]" _
						 & ", [RestockLevel]" _
						 & ", [Inactive]" _
						 & ", [TaxRate]" _
						 & ", [ItemNotDiscountable]" _
						 & " FROM [DORREZO_Item]"
				Using cmdSelect As New SqlCommand(strSql, scConnection)
					' The command waits at most 15 seconds for the server; a timeout surfaces as
					' an ApplicationException from the catch below.
					cmdSelect.CommandTimeout = 15
					Using daSelect As New SqlDataAdapter(cmdSelect)

						Dim dtDORREZO_Item As New clsDbDORREZO_Item.clsDtDORREZO_Item()
						' Fill opens the connection if it is closed and closes it again
						' afterwards; an already open connection is left open. Result columns are
						' matched to the typed table's columns by name.
						daSelect.Fill(dtDORREZO_Item)
						Return dtDORREZO_Item

					End Using
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				' A thread abort is rethrown unchanged so that it is not wrapped in an
				' ApplicationException like every other failure.
				Throw
			Catch ex As Exception
				' Any other failure, such as a closed or broken connection or an SQL error, is
				' wrapped with the table name, and the original exception is kept as
				' InnerException.
				Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Returns a sorted clsDtDORREZO_Item containing all records in the DORREZO_Item table. 
		''' </summary>
		''' <param name="strOrderBy">An SQL ORDER BY clause indicating the sort 
		''' order of the returned DataTable.</param>
		''' <param name="scConnection">A SqlConnection to the Web database.</param>
		''' <returns>Returns a clsDtDORREZO_Item containing all records in the DORREZO_Item table.</returns>
		Friend Shared Function GetDataTableSort( _
		 ByVal strOrderBy As String, _
		 ByVal scConnection As SqlConnection _
		 ) As clsDbDORREZO_Item.clsDtDORREZO_Item

			Try
				' ValidateOrderBy runs inside the Try, so an invalid clause reaches the caller as
				' an ApplicationException with the original ArgumentException as its
				' InnerException.
				Dim strSql As String = "SELECT" _
						 & " [ID]" _
						 & ", [ItemLookupCode]" _
						 & ", [Description]" _
						 & ", [DepartmentID]" _
						 & ", [CategoryID]" _
						 & ", [SubDescription1]" _
						 & ", [SubDescription2]" _
						 & ", [SubDescription3]" _
						 & ", [Weight]" _
						 & ", [BinLocation]" _
						 & ", [ExtendedDescription]" _
						 & ", [Notes]" _
						 & ", [Price]" _
						 & ", [PriceA]" _
						 & ", [PriceB]" _
						 & ", [PriceC]" _
						 & ", [Cost]" _
						 & ", [ReplacementCost]" _
						 & ", [TaxID]" _
						 & ", [ItemType]" _
						 & ", [SupplierID]" _
						 & ", [SupplierCost]" _
						 & ", [ReorderNumber]" _
						 & ", [MasterPackQuantity]" _
						 & ", [BarcodeFormat]" _
						 & ", [PictureName]" _
						 & ", [TagAlongItem]" _
						 & ", [TagAlongQuantity]" _
						 & ", [ParentItem]" _
						 & ", [ParentQuantity]" _
						 & ", [ItemClassID]" _
						 & ", [ItemClassDetail1]" _
						 & ", [ItemClassDetail2]" _
						 & ", [ItemClassDetail3]" _
						 & ", [AttributeID]" _
						 & ", [Attribute0]" _
						 & ", [Attribute1]" _
						 & ", [Attribute2]" _
						 & ", [Attribute3]" _
						 & ", [UserFieldID]" _
						 & ", [UserField1]" _
						 & ", [UserField2]" _
						 & ", [UserField3]" _
						 & ", [UserField4]" _
						 & ", [UserField5]" _
						 & ", [Include]" _
						 & ", [Existed]" _
						 & ", [SequenceNo]" _
						 & ", [Alias]" _
						 & ", [ReorderPoint]" _
						 & ", [RestockLevel]" _
						 & ", [Inactive]" _
						 & ", [TaxRate]" _
						 & ", [ItemNotDiscountable]" _
						 & " FROM [DORREZO_Item]" _
						 & " ORDER BY " & ValidateOrderBy(strOrderBy)
				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					Using daSelect As New SqlDataAdapter(cmdSelect)

						Dim dtDORREZO_Item As New clsDbDORREZO_Item.clsDtDORREZO_Item()
						daSelect.Fill(dtDORREZO_Item)
						Return dtDORREZO_Item

					End Using
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Returns a clsDtDORREZO_Item containing all records matching the supplied WHERE 
		''' clause in the DORREZO_Item table. 
		''' </summary>
		''' <param name="scConnection">A SqlConnection to the Web database.</param>
		''' <param name="aspParams">An array of SqlParameters, indicating the WHERE clause
		''' parameters of the SQL query.</param>
		''' <returns>Returns a clsDtDORREZO_Item containing all records matching the supplied WHERE 
		''' clause in the DORREZO_Item table.</returns>
		Friend Shared Function GetDataTable( _
		 ByVal scConnection As SqlConnection, _
		 ByVal ParamArray aspParams() As SqlParameter _
		 ) As clsDbDORREZO_Item.clsDtDORREZO_Item

			Try
				Dim lstrCriteria As New List(Of String)

				Dim strSql As String = "SELECT" _
						 & " [ID]" _
						 & ", [ItemLookupCode]" _
						 & ", [Description]" _
						 & ", [DepartmentID]" _
						 & ", [CategoryID]" _
						 & ", [SubDescription1]" _
						 & ", [SubDescription2]" _
						 & ", [SubDescription3]" _
						 & ", [Weight]" _
						 & ", [BinLocation]" _
						 & ", [ExtendedDescription]" _
						 & ", [Notes]" _
						 & ", [Price]" _
						 & ", [PriceA]" _
						 & ", [PriceB]" _
						 & ", [PriceC]" _
						 & ", [Cost]" _
						 & ", [ReplacementCost]" _
						 & ", [TaxID]" _
						 & ", [ItemType]" _
						 & ", [SupplierID]" _
						 & ", [SupplierCost]" _
						 & ", [ReorderNumber]" _
						 & ", [MasterPackQuantity]" _
						 & ", [BarcodeFormat]" _
						 & ", [PictureName]" _
						 & ", [TagAlongItem]" _
						 & ", [TagAlongQuantity]" _
						 & ", [ParentItem]" _
						 & ", [ParentQuantity]" _
						 & ", [ItemClassID]" _
						 & ", [ItemClassDetail1]" _
						 & ", [ItemClassDetail2]" _
						 & ", [ItemClassDetail3]" _
						 & ", [AttributeID]" _
						 & ", [Attribute0]" _
						 & ", [Attribute1]" _
						 & ", [Attribute2]" _
						 & ", [Attribute3]" _
						 & ", [UserFieldID]" _
						 & ", [UserField1]" _
						 & ", [UserField2]" _
						 & ", [UserField3]" _
						 & ", [UserField4]" _
						 & ", [UserField5]" _
						 & ", [Include]" _
						 & ", [Existed]" _
						 & ", [SequenceNo]" _
						 & ", [Alias]" _
						 & ", [ReorderPoint]" _
						 & ", [RestockLevel]" _
						 & ", [Inactive]" _
						 & ", [TaxRate]" _
						 & ", [ItemNotDiscountable]" _
						 & " FROM [DORREZO_Item]"

				' A parameter whose Value is DBNull.Value becomes "= NULL", which matches no rows
				' under SQL Server's default ANSI_NULLS setting, so this overload cannot select
				' rows where a column is null.
				For Each spParam As SqlParameter In aspParams
					' A name without the leading '@' is rejected before any SQL is built, because
					' the same name serves both as the placeholder and, once stripped, as the
					' column.
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If
					' The column name is taken from the parameter name with '@' trimmed from both
					' ends. For example "@ItemLookupCode" becomes "[ItemLookupCode] =
					' @ItemLookupCode", so each parameter name must match an DORREZO_Item column
					' exactly.
					lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				Next
				' An empty parameter array adds no WHERE clause and every row is returned; several
				' parameters are combined with AND.
				If lstrCriteria.Count > 0 Then
					strSql &= " WHERE " & Join(lstrCriteria.ToArray(), " AND ")
				End If
				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					' A SqlParameter can belong to only one command's Parameters collection, so
					' callers should pass new parameter objects on each call rather than ones
					' already added to another command.
					cmdSelect.Parameters.AddRange(aspParams)
					Using daSelect As New SqlDataAdapter(cmdSelect)

						Dim dtDORREZO_Item As New clsDbDORREZO_Item.clsDtDORREZO_Item()
						daSelect.Fill(dtDORREZO_Item)
						Return dtDORREZO_Item

					End Using
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Returns a sorted clsDtDORREZO_Item containing all records matching the supplied WHERE 
		''' clause in the DORREZO_Item table. 
		''' </summary>
		''' <param name="strOrderBy">An SQL ORDER BY clause indicating the sort 
		''' order of the returned DataTable.</param>
		''' <param name="scConnection">A SqlConnection to the Web database.</param>
		''' <param name="aspParams">An array of SqlParameters, indicating the WHERE clause
		''' parameters of the SQL query.</param>
		''' <returns>Returns a clsDtDORREZO_Item containing all records matching the supplied WHERE 
		''' clause in the DORREZO_Item table.</returns>
		Friend Shared Function GetDataTableSort( _
		 ByVal strOrderBy As String, _
		 ByVal scConnection As SqlConnection, _
		 ByVal ParamArray aspParams() As SqlParameter _
		 ) As clsDbDORREZO_Item.clsDtDORREZO_Item

			' Filters exactly as the parameter overload of GetDataTable does, then sorts by the
			' validated clause.
			Try
				Dim lstrCriteria As New List(Of String)

				Dim strSql As String = "SELECT" _
						 & " [ID]" _
						 & ", [ItemLookupCode]" _
						 & ", [Description]" _
						 & ", [DepartmentID]" _
						 & ", [CategoryID]" _
						 & ", [SubDescription1]" _
						 & ", [SubDescription2]" _
						 & ", [SubDescription3]" _
						 & ", [Weight]" _
						 & ", [BinLocation]" _
						 & ", [ExtendedDescription]" _
						 & ", [Notes]" _
						 & ", [Price]" _
						 & ", [PriceA]" _
						 & ", [PriceB]" _
						 & ", [PriceC]" _
						 & ", [Cost]" _
						 & ", [ReplacementCost]" _
						 & ", [TaxID]" _
						 & ", [ItemType]" _
						 & ", [SupplierID]" _
						 & ", [SupplierCost]" _
						 & ", [ReorderNumber]" _
						 & ", [MasterPackQuantity]" _
						 & ", [BarcodeFormat]" _
						 & ", [PictureName]" _
						 & ", [TagAlongItem]" _
						 & ", [TagAlongQuantity]" _
						 & ", [ParentItem]" _
						 & ", [ParentQuantity]" _
						 & ", [ItemClassID]" _
						 & ", [ItemClassDetail1]" _
						 & ", [ItemClassDetail2]" _
						 & ", [ItemClassDetail3]" _
						 & ", [AttributeID]" _
						 & ", [Attribute0]" _
						 & ", [Attribute1]" _
						 & ", [Attribute2]" _
						 & ", [Attribute3]" _
						 & ", [UserFieldID]" _
						 & ", [UserField1]" _
						 & ", [UserField2]" _
						 & ", [UserField3]" _
						 & ", [UserField4]" _
						 & ", [UserField5]" _
						 & ", [Include]" _
						 & ", [Existed]" _
						 & ", [SequenceNo]" _
						 & ", [Alias]" _
						 & ", [ReorderPoint]" _
						 & ", [RestockLevel]" _
						 & ", [Inactive]" _
						 & ", [TaxRate]" _
						 & ", [ItemNotDiscountable]" _
						 & " FROM [DORREZO_Item]"

				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If
					lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				Next
				If lstrCriteria.Count > 0 Then
					strSql &= " WHERE " & Join(lstrCriteria.ToArray(), " AND ")
				End If
				' ORDER BY must follow the WHERE clause, so it is appended only after the criteria
				' have been joined.
				strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)
				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddRange(aspParams)
					Using daSelect As New SqlDataAdapter(cmdSelect)

						Dim dtDORREZO_Item As New clsDbDORREZO_Item.clsDtDORREZO_Item()
						daSelect.Fill(dtDORREZO_Item)
						Return dtDORREZO_Item

					End Using
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Returns a clsDtDORREZO_Item containing all records matching the supplied WHERE 
		''' clause in the DORREZO_Item table. Specify '%' wildcards as desired in the parameters.
		''' </summary>
		''' <param name="scConnection">A SqlConnection to the Web database.</param>
		''' <param name="aspParams">An array of SqlParameters, indicating the WHERE clause
		''' parameters of the SQL query.</param>
		''' <returns>Returns a clsDtDORREZO_Item containing all records matching the supplied WHERE 
		''' clause in the DORREZO_Item table.</returns>
		Friend Shared Function GetDataTableLike( _
	   ByVal scConnection As SqlConnection, _
	   ByVal ParamArray aspParams() As SqlParameter _
	   ) As clsDbDORREZO_Item.clsDtDORREZO_Item

			' No '%' is added here; a caller wanting a partial match must put the wildcards into
			' the parameter value itself, for example "ABC%" for codes starting with ABC.
			Try
				Dim lstrCriteria As New List(Of String)

				Dim strSql As String = "SELECT" _
						 & " [ID]" _
						 & ", [ItemLookupCode]" _
						 & ", [Description]" _
						 & ", [DepartmentID]" _
						 & ", [CategoryID]" _
						 & ", [SubDescription1]" _
						 & ", [SubDescription2]" _
						 & ", [SubDescription3]" _
						 & ", [Weight]" _
						 & ", [BinLocation]" _
						 & ", [ExtendedDescription]" _
						 & ", [Notes]" _
						 & ", [Price]" _
						 & ", [PriceA]" _
						 & ", [PriceB]" _
						 & ", [PriceC]" _
						 & ", [Cost]" _
						 & ", [ReplacementCost]" _
						 & ", [TaxID]" _
						 & ", [ItemType]" _
						 & ", [SupplierID]" _
						 & ", [SupplierCost]" _
						 & ", [ReorderNumber]" _
						 & ", [MasterPackQuantity]" _
						 & ", [BarcodeFormat]" _
						 & ", [PictureName]" _
						 & ", [TagAlongItem]" _
						 & ", [TagAlongQuantity]" _
						 & ", [ParentItem]" _
						 & ", [ParentQuantity]" _
						 & ", [ItemClassID]" _
						 & ", [ItemClassDetail1]" _
						 & ", [ItemClassDetail2]" _
						 & ", [ItemClassDetail3]" _
						 & ", [AttributeID]" _
						 & ", [Attribute0]" _
						 & ", [Attribute1]" _
						 & ", [Attribute2]" _
						 & ", [Attribute3]" _
						 & ", [UserFieldID]" _
						 & ", [UserField1]" _
						 & ", [UserField2]" _
						 & ", [UserField3]" _
						 & ", [UserField4]" _
						 & ", [UserField5]" _
						 & ", [Include]" _
						 & ", [Existed]" _
						 & ", [SequenceNo]" _
						 & ", [Alias]" _
						 & ", [ReorderPoint]" _
						 & ", [RestockLevel]" _
						 & ", [Inactive]" _
						 & ", [TaxRate]" _
						 & ", [ItemNotDiscountable]" _
						 & " FROM [DORREZO_Item]"

				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If
					' Only parameters whose Value is a String are compared with LIKE; numbers,
					' dates and DBNull.Value fall back to "=". With LIKE, '%', '_' and bracketed
					' ranges in the value act as wildcards, so even a string without '%' is
					' matched as a pattern, not literally.
					If TypeOf spParam.Value Is String Then
						lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If
				Next
				If lstrCriteria.Count > 0 Then
					strSql &= " WHERE " & Join(lstrCriteria.ToArray(), " AND ")
				End If
				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddRange(aspParams)
					Using daSelect As New SqlDataAdapter(cmdSelect)

						Dim dtDORREZO_Item As New clsDbDORREZO_Item.clsDtDORREZO_Item()
						daSelect.Fill(dtDORREZO_Item)
						Return dtDORREZO_Item

					End Using
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Returns a clsDtDORREZO_Item containing all records matching the supplied WHERE 
		''' clause in the DORREZO_Item table. Specify '%' wildcards as desired in the parameters.
		''' </summary>
		''' <param name="strOrderBy">An SQL ORDER BY clause indicating the sort 
		''' order of the returned DataTable.</param>
		''' <param name="scConnection">A SqlConnection to the Web database.</param>
		''' <param name="aspParams">An array of SqlParameters, indicating the WHERE clause
		''' parameters of the SQL query.</param>
		''' <returns>Returns a clsDtDORREZO_Item containing all records matching the supplied WHERE 
		''' clause in the DORREZO_Item table.</returns>
		Friend Shared Function GetDataTableLikeSort( _
	   ByVal strOrderBy As String, _
	   ByVal scConnection As SqlConnection, _
	   ByVal ParamArray aspParams() As SqlParameter _
	   ) As clsDbDORREZO_Item.clsDtDORREZO_Item

			' Combines the LIKE filtering of GetDataTableLike with a validated ORDER BY clause
			' appended after the WHERE clause.
			Try
				Dim lstrCriteria As New List(Of String)

				Dim strSql As String = "SELECT" _
						 & " [ID]" _
						 & ", [ItemLookupCode]" _
						 & ", [Description]" _
						 & ", [DepartmentID]" _
						 & ", [CategoryID]" _
						 & ", [SubDescription1]" _
						 & ", [SubDescription2]" _
						 & ", [SubDescription3]" _
						 & ", [Weight]" _
						 & ", [BinLocation]" _
						 & ", [ExtendedDescription]" _
						 & ", [Notes]" _
						 & ", [Price]" _
						 & ", [PriceA]" _
						 & ", [PriceB]" _
						 & ", [PriceC]" _
						 & ", [Cost]" _
						 & ", [ReplacementCost]" _
						 & ", [TaxID]" _
						 & ", [ItemType]" _
						 & ", [SupplierID]" _
						 & ", [SupplierCost]" _
						 & ", [ReorderNumber]" _
						 & ", [MasterPackQuantity]" _
						 & ", [BarcodeFormat]" _
						 & ", [PictureName]" _
						 & ", [TagAlongItem]" _
						 & ", [TagAlongQuantity]" _
						 & ", [ParentItem]" _
						 & ", [ParentQuantity]" _
						 & ", [ItemClassID]" _
						 & ", [ItemClassDetail1]" _
						 & ", [ItemClassDetail2]" _
						 & ", [ItemClassDetail3]" _
						 & ", [AttributeID]" _
						 & ", [Attribute0]" _
						 & ", [Attribute1]" _
						 & ", [Attribute2]" _
						 & ", [Attribute3]" _
						 & ", [UserFieldID]" _
						 & ", [UserField1]" _
						 & ", [UserField2]" _
						 & ", [UserField3]" _
						 & ", [UserField4]" _
						 & ", [UserField5]" _
						 & ", [Include]" _
						 & ", [Existed]" _
						 & ", [SequenceNo]" _
						 & ", [Alias]" _
						 & ", [ReorderPoint]" _
						 & ", [RestockLevel]" _
						 & ", [Inactive]" _
						 & ", [TaxRate]" _
						 & ", [ItemNotDiscountable]" _
						 & " FROM [DORREZO_Item]"

				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If
					If TypeOf spParam.Value Is String Then
						lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If
				Next
				If lstrCriteria.Count > 0 Then
					strSql &= " WHERE " & Join(lstrCriteria.ToArray(), " AND ")
				End If
				strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)
				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddRange(aspParams)
					Using daSelect As New SqlDataAdapter(cmdSelect)

						Dim dtDORREZO_Item As New clsDbDORREZO_Item.clsDtDORREZO_Item()
						daSelect.Fill(dtDORREZO_Item)
						Return dtDORREZO_Item

					End Using
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
			End Try

		End Function


		''' <summary>
		''' Returns a clsDtDORREZO_Item filtering on the ID key. 
		''' </summary>
		''' <param name="scConnection">A SqlConnection to the Web database.</param>
		''' <returns>Returns a clsDtDORREZO_Item filtered on the ID key.</returns>
		Friend Shared Function GetDataTable( _
		 ByVal scConnection As SqlConnection, _
		 ByVal intID As Integer _
		 ) As clsDbDORREZO_Item.clsDtDORREZO_Item

			Try
				Dim strSql As String = "SELECT" _
						 & " [ID]" _
						 & ", [ItemLookupCode]" _
						 & ", [Description]" _
						 & ", [DepartmentID]" _
						 & ", [CategoryID]" _
						 & ", [SubDescription1]" _
						 & ", [SubDescription2]" _
						 & ", [SubDescription3]" _
						 & ", [Weight]" _
						 & ", [BinLocation]" _
						 & ", [ExtendedDescription]" _
						 & ", [Notes]" _
						 & ", [Price]" _
						 & ", [PriceA]" _
						 & ", [PriceB]" _
						 & ", [PriceC]" _
						 & ", [Cost]" _
						 & ", [ReplacementCost]" _
						 & ", [TaxID]" _
						 & ", [ItemType]" _
						 & ", [SupplierID]" _
						 & ", [SupplierCost]" _
						 & ", [ReorderNumber]" _
						 & ", [MasterPackQuantity]" _
						 & ", [BarcodeFormat]" _
						 & ", [PictureName]" _
						 & ", [TagAlongItem]" _
						 & ", [TagAlongQuantity]" _
						 & ", [ParentItem]" _
						 & ", [ParentQuantity]" _
						 & ", [ItemClassID]" _
						 & ", [ItemClassDetail1]" _
						 & ", [ItemClassDetail2]" _
						 & ", [ItemClassDetail3]" _
						 & ", [AttributeID]" _
						 & ", [Attribute0]" _
						 & ", [Attribute1]" _
						 & ", [Attribute2]" _
						 & ", [Attribute3]" _
						 & ", [UserFieldID]" _
						 & ", [UserField1]" _
						 & ", [UserField2]" _
						 & ", [UserField3]" _
						 & ", [UserField4]" _
						 & ", [UserField5]" _
						 & ", [Include]" _
						 & ", [Existed]" _
						 & ", [SequenceNo]" _
						 & ", [Alias]" _
						 & ", [ReorderPoint]" _
						 & ", [RestockLevel]" _
						 & ", [Inactive]" _
						 & ", [TaxRate]" _
						 & ", [ItemNotDiscountable]" _
						 & " FROM [DORREZO_Item]" _
						 & " WHERE [ID] = @ID"
				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					' AddWithValue types @ID from the Integer argument. An ID with no matching row
					' yields an empty table rather than an error.
					cmdSelect.Parameters.AddWithValue("@ID", intID)

					Using daSelect As New SqlDataAdapter(cmdSelect)

						Dim dtDORREZO_Item As New clsDbDORREZO_Item.clsDtDORREZO_Item()
						daSelect.Fill(dtDORREZO_Item)
						Return dtDORREZO_Item

					End Using
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Returns a clsDtDORREZO_Item filtering on the ID key. 
		''' </summary>
		''' <param name="strOrderBy">An SQL ORDER BY clause indicating the sort 
		''' order of the returned DataTable.</param>
		''' <param name="scConnection">A SqlConnection to the Web database.</param>
		''' <returns>Returns a clsDtDORREZO_Item filtered on the ID key.</returns>
		Friend Shared Function GetDataTableSort( _
		 ByVal strOrderBy As String, _
		 ByVal scConnection As SqlConnection, _
		 ByVal intID As Integer _
		 ) As clsDbDORREZO_Item.clsDtDORREZO_Item

			Try
				' The sort is applied only to the rows left after the ID filter.
				Dim strSql As String = "SELECT" _
						 & " [ID]" _
						 & ", [ItemLookupCode]" _
						 & ", [Description]" _
						 & ", [DepartmentID]" _
						 & ", [CategoryID]" _
						 & ", [SubDescription1]" _
						 & ", [SubDescription2]" _
						 & ", [SubDescription3]" _
						 & ", [Weight]" _
						 & ", [BinLocation]" _
						 & ", [ExtendedDescription]" _
						 & ", [Notes]" _
						 & ", [Price]" _
						 & ", [PriceA]" _
						 & ", [PriceB]" _
						 & ", [PriceC]" _
						 & ", [Cost]" _
						 & ", [ReplacementCost]" _
						 & ", [TaxID]" _
						 & ", [ItemType]" _
						 & ", [SupplierID]" _
						 & ", [SupplierCost]" _
						 & ", [ReorderNumber]" _
						 & ", [MasterPackQuantity]" _
						 & ", [BarcodeFormat]" _
						 & ", [PictureName]" _
						 & ", [TagAlongItem]" _
						 & ", [TagAlongQuantity]" _
						 & ", [ParentItem]" _
						 & ", [ParentQuantity]" _
						 & ", [ItemClassID]" _
						 & ", [ItemClassDetail1]" _
						 & ", [ItemClassDetail2]" _
						 & ", [ItemClassDetail3]" _
						 & ", [AttributeID]" _
						 & ", [Attribute0]" _
						 & ", [Attribute1]" _
						 & ", [Attribute2]" _
						 & ", [Attribute3]" _
						 & ", [UserFieldID]" _
						 & ", [UserField1]" _
						 & ", [UserField2]" _
						 & ", [UserField3]" _
						 & ", [UserField4]" _
						 & ", [UserField5]" _
						 & ", [Include]" _
						 & ", [Existed]" _
						 & ", [SequenceNo]" _
						 & ", [Alias]" _
						 & ", [ReorderPoint]" _
						 & ", [RestockLevel]" _
						 & ", [Inactive]" _
						 & ", [TaxRate]" _
						 & ", [ItemNotDiscountable]" _
						 & " FROM [DORREZO_Item]" _
						 & " WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)
				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddWithValue("@ID", intID)

					Using daSelect As New SqlDataAdapter(cmdSelect)

						Dim dtDORREZO_Item As New clsDbDORREZO_Item.clsDtDORREZO_Item()
						daSelect.Fill(dtDORREZO_Item)
						Return dtDORREZO_Item

					End Using
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
			End Try

		End Function


		''' <summary>
		''' Returns a clsDsDORREZO_Item containing all records in the DORREZO_Item table. 
		''' </summary>
		''' <param name="scConnection">A SqlConnection to the Web database.</param>
		''' <returns>Returns a clsDsDORREZO_Item containing all records in the DORREZO_Item table.</returns>
		Friend Shared Function GetDataSet( _
		 ByVal scConnection As SqlConnection _
		 ) As clsDsDORREZO_Item

			Try
				Dim strSql As String = "SELECT" _
						 & " [ID]" _
						 & ", [ItemLookupCode]" _
						 & ", [Description]" _
						 & ", [DepartmentID]" _
						 & ", [CategoryID]" _
						 & ", [SubDescription1]" _
						 & ", [SubDescription2]" _
						 & ", [SubDescription3]" _
						 & ", [Weight]" _
						 & ", [BinLocation]" _
						 & ", [ExtendedDescription]" _
						 & ", [Notes]" _
						 & ", [Price]" _
						 & ", [PriceA]" _
						 & ", [PriceB]" _
						 & ", [PriceC]" _
						 & ", [Cost]" _
						 & ", [ReplacementCost]" _
						 & ", [TaxID]" _
						 & ", [ItemType]" _
						 & ", [SupplierID]" _
						 & ", [SupplierCost]" _
						 & ", [ReorderNumber]" _
						 & ", [MasterPackQuantity]" _
						 & ", [BarcodeFormat]" _
						 & ", [PictureName]" _
						 & ", [TagAlongItem]" _
						 & ", [TagAlongQuantity]" _
						 & ", [ParentItem]" _
						 & ", [ParentQuantity]" _
						 & ", [ItemClassID]" _
						 & ", [ItemClassDetail1]" _
						 & ", [ItemClassDetail2]" _
						 & ", [ItemClassDetail3]" _
						 & ", [AttributeID]" _
						 & ", [Attribute0]" _
						 & ", [Attribute1]" _
						 & ", [Attribute2]" _
						 & ", [Attribute3]" _
						 & ", [UserFieldID]" _
						 & ", [UserField1]" _
						 & ", [UserField2]" _
						 & ", [UserField3]" _
						 & ", [UserField4]" _
						 & ", [UserField5]" _
						 & ", [Include]" _
						 & ", [Existed]" _
						 & ", [SequenceNo]" _
						 & ", [Alias]" _
						 & ", [ReorderPoint]" _
						 & ", [RestockLevel]" _
						 & ", [Inactive]" _
						 & ", [TaxRate]" _
						 & ", [ItemNotDiscountable]" _
						 & " FROM [DORREZO_Item]"
				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					Using daSelect As New SqlDataAdapter(cmdSelect)

						Dim dsDORREZO_Item As New clsDsDORREZO_Item()
						' The source table name "DORREZO_Item" decides which table of clsDsDORREZO_Item
						' receives the rows. If the dataset holds no table by that name, Fill adds
						' a new plain DataTable instead of filling a typed one.
						daSelect.Fill(dsDORREZO_Item, "DORREZO_Item")
						Return dsDORREZO_Item

					End Using
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Returns a clsDsDORREZO_Item containing all records in the DORREZO_Item table. 
		''' </summary>
		''' <param name="strOrderBy">An SQL ORDER BY clause indicating the sort 
		''' order of the returned DataTable.</param>
		''' <param name="scConnection">A SqlConnection to the Web database.</param>
		''' <returns>Returns a clsDsDORREZO_Item containing all records in the DORREZO_Item table.</returns>
		Friend Shared Function GetDataSetSort( _
		 ByVal strOrderBy As String, _
		 ByVal scConnection As SqlConnection _
		 ) As clsDsDORREZO_Item

			Try
				Dim strSql As String = "SELECT" _
					& " [ID]" _
					& ", [ItemLookupCode]" _
					& ", [Description]" _
					& ", [DepartmentID]" _
					& ", [CategoryID]" _
					& ", [SubDescription1]" _
					& ", [SubDescription2]" _
					& ", [SubDescription3]" _
					& ", [Weight]" _
					& ", [BinLocation]" _
					& ", [ExtendedDescription]" _
					& ", [Notes]" _
					& ", [Price]" _
					& ", [PriceA]" _
					& ", [PriceB]" _
					& ", [PriceC]" _
					& ", [Cost]" _
					& ", [ReplacementCost]" _
					& ", [TaxID]" _
					& ", [ItemType]" _
					& ", [SupplierID]" _
					& ", [SupplierCost]" _
					& ", [ReorderNumber]" _
					& ", [MasterPackQuantity]" _
					& ", [BarcodeFormat]" _
					& ", [PictureName]" _
					& ", [TagAlongItem]" _
					& ", [TagAlongQuantity]" _
					& ", [ParentItem]" _
					& ", [ParentQuantity]" _
					& ", [ItemClassID]" _
					& ", [ItemClassDetail1]" _
					& ", [ItemClassDetail2]" _
					& ", [ItemClassDetail3]" _
					& ", [AttributeID]" _
					& ", [Attribute0]" _
					& ", [Attribute1]" _
					& ", [Attribute2]" _
					& ", [Attribute3]" _
					& ", [UserFieldID]" _
					& ", [UserField1]" _
					& ", [UserField2]" _
					& ", [UserField3]" _
					& ", [UserField4]" _
					& ", [UserField5]" _
					& ", [Include]" _
					& ", [Existed]" _
					& ", [SequenceNo]" _
					& ", [Alias]" _
					& ", [ReorderPoint]" _
					& ", [RestockLevel]" _
					& ", [Inactive]" _
					& ", [TaxRate]" _
					& ", [ItemNotDiscountable]" _
					& " FROM [DORREZO_Item]" _
					& " ORDER BY " & ValidateOrderBy(strOrderBy)
				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					Using daSelect As New SqlDataAdapter(cmdSelect)

						Dim dsDORREZO_Item As New clsDsDORREZO_Item()
						' As in GetDataSet, the rows go to the dataset table named "DORREZO_Item", now
						' in the order given by strOrderBy.
						daSelect.Fill(dsDORREZO_Item, "DORREZO_Item")
						Return dsDORREZO_Item

					End Using
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw
			Catch ex As Exception
				Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
			End Try

		End Function

	#End Region

End Class
