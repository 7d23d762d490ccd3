Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDORREZO_Item


#Region "Data Access Methods"


	''' <summary>
	''' Retrieve a typed data set (clsDsDORREZO_Item) containing the record with the given ID
	''' </summary>
	''' <returns>A data set containing the requested records</returns>
	''' <remarks>A clsDsDORREZO_Item instance containing the requested columns</remarks>
	Friend Shared Function GetDataSet(intID As Integer) As clsDsDORREZO_Item
		Try
			' This column list is repeated in every query of this class. Keep all copies in step
			' with each other and with the columns of the typed table.
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
			"FROM [DORREZO_Item] " & _
			"WHERE [ID] = @ID"

			' The Using block closes and disposes the connection even when Open or Fill throws.
			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				' Get the records
				Using scCommand As New SqlCommand(strSql, scConnection)
					' The timeout is fifteen seconds. A query still running at that point raises a
					' SqlException, which the catch below wraps.
					scCommand.CommandTimeout = 15

					' Add parameters
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Load the values
						GetDataSet = New clsDsDORREZO_Item
						' Rows go into the typed table named "DORREZO_Item". If the data set held no
						' table of that name, Fill would add a new untyped table instead.
						sdaAdapter.Fill(GetDataSet, "DORREZO_Item")
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			' The abort is rethrown unwrapped so that the general catch below does not turn it
			' into an ApplicationException.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException; its message is also copied into
			' the new text.
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Retrieve a typed sorted data set (clsDsDORREZO_Item) containing one or more records
	''' </summary>
	''' <returns>A data set containing the requested records</returns>
	''' <remarks>A clsDsDORREZO_Item instance containing the requested columns</remarks>
	Friend Shared Function GetDataSetSort(strOrderBy As String, intID As Integer) As clsDsDORREZO_Item
		Try
			' Only column names, brackets, commas and sort keywords are allowed in the sort clause
			If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort clause.", "strOrderBy")

			' The sort text has already passed the character check above and is inserted as
			' written, for example "[Price] DESC, [ID]". A Nothing or empty value also passes that
			' check, because Nothing is turned into "" first. It then leaves ORDER BY with nothing
			' after it, so the server rejects the query and the error comes back as an
			' ApplicationException.
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
			"FROM [DORREZO_Item] " & _
			"WHERE [ID] = @ID " & _
			"ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				' Get the records
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15

					' Add parameters
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Load the values
						GetDataSetSort = New clsDsDORREZO_Item
						sdaAdapter.Fill(GetDataSetSort, "DORREZO_Item")
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Retrieve specific database values for one record (clsDsDORREZO_Item)
	''' </summary>
	''' <returns>A data set containing the requested record</returns>
	''' <remarks>Asummes one record will be returned by the SELECT statement.  A clsDsDORREZO_Item instance containing the requested columns</remarks>
	Friend Shared Function GetRecord(intID As Integer) As clsDsDORREZO_Item

		Try
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
			"FROM [DORREZO_Item] " & _
			"WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				' Get the records
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15

					' Add parameters
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Load the values
						GetRecord = New clsDsDORREZO_Item
						' When no row has this ID, the data set comes back with an empty table
						' rather than Nothing.
						sdaAdapter.Fill(GetRecord, "DORREZO_Item")
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Item.GetRecord: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Retrieve specific database values for one or more records (clsDsDORREZO_Item)
	''' </summary>
	''' <returns>A data set containing the requested records</returns>
	''' <remarks>Asummes one or more records will be returned by the SELECT statement.  A clsDsDORREZO_Item instance containing the requested columns</remarks>
	Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Item

		Try
			Dim subParam As SqlParameter
			Dim lstWhereClauseParts As New List(Of String)

			' Select records
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
			"FROM [DORREZO_Item]"

			' Create individual WHERE clauses for each paired value
			For Each subParam In aspParams

				' remove the leading "@" from the parameter name (if present) in the clause 
				If Not subParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & subParam.ParameterName)
				' The column name is taken from the parameter name, so "@ItemLookupCode" gives
				' "[ItemLookupCode] = @ItemLookupCode". Every parameter name must therefore match
				' a column of DORREZO_Item. Trim removes every "@" at either end, not just the first
				' one.
				lstWhereClauseParts.Add("[" & subParam.ParameterName.Trim("@"c) & "] = " & subParam.ParameterName)

			Next

			' With no parameters there is no WHERE clause, so every row of DORREZO_Item is returned.
			If lstWhereClauseParts.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereClauseParts.ToArray(), " AND ")
			End If

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				' Get the records
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15

					' Add parameters
					scCommand.Parameters.AddRange(aspParams)

					' A SqlParameter can belong to only one command's parameter collection, and
					' the AddRange above throws if one already belongs to another. Pass new
					' parameter objects on every call.
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Load the values
						GetRecord = New clsDsDORREZO_Item
						sdaAdapter.Fill(GetRecord, "DORREZO_Item")
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Item.GetRecord: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Retrieve specific database values for one or more records (clsDsDORREZO_Item)
	''' </summary>
	''' <returns>A data set containing the requested records</returns>
	''' <remarks>Asummes one or more records will be returned by the SELECT statement.  A clsDsDORREZO_Item instance containing the requested columns</remarks>
	Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Item

		Try
			Dim subParam As SqlParameter
			Dim lstWhereClauseParts As New List(Of String)

			' Select records
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
			"FROM [DORREZO_Item]"

			' Create individual WHERE clauses for each paired value
			For Each subParam In aspParams

				' remove the leading "@" from the parameter name (if present) in the clause 
				If Not subParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & subParam.ParameterName)
				' String values use LIKE, so the caller must supply any % or _ wildcards; a string
				' with none of them matches like an equality test. Every other type, DBNull
				' included, gets =, and with the default ANSI_NULLS setting a comparison with NULL
				' matches no rows.
				If TypeOf subParam.Value Is String Then
					lstWhereClauseParts.Add("[" & subParam.ParameterName.Trim("@"c) & "] LIKE " & subParam.ParameterName)
				Else	' Not a string value, so force an exact match comparison
					lstWhereClauseParts.Add("[" & subParam.ParameterName.Trim("@"c) & "] = " & subParam.ParameterName)
				End If

			Next

			' With no parameters there is no WHERE clause, so every row of DORREZO_Item is returned.
			If lstWhereClauseParts.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereClauseParts.ToArray(), " AND ")
			End If

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				' Get the records
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15

					' Add parameters
					scCommand.Parameters.AddRange(aspParams)

					' A SqlParameter can belong to only one command's parameter collection, and
					' the AddRange above throws if one already belongs to another. Pass new
					' parameter objects on every call.
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Load the values
						GetRecordLike = New clsDsDORREZO_Item
						sdaAdapter.Fill(GetRecordLike, "DORREZO_Item")
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Item.GetRecord: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Retrieve a typed data row (clsDrDORREZO_Item) containing the first record of the table
	''' </summary>
	''' <returns>A data row containing the requested records</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDrDORREZO_Item
		' The caller owns scConnection, and it is not disposed here. Fill opens it for the call if
		' it is closed and leaves an already open connection open.
		Dim drResult As clsDrDORREZO_Item = Nothing
		Try
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
			"FROM [DORREZO_Item]"

			' Get the records
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Load the values
					Using dtTemp As New clsDtDORREZO_Item
						sdaAdapter.Fill(dtTemp)

						' Extract the one data row
						If dtTemp.Rows.Count > 0 Then
							' Only the first row is kept and any others are dropped. The query has
							' no ORDER BY, so which row comes first is not fixed. With an empty
							' table the method returns Nothing.
							drResult = CType(dtTemp.Rows(0), clsDrDORREZO_Item)
						End If
					End Using
				End Using
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
		End Try

		Return drResult
	End Function


	''' <summary>
	''' Retrieve a typed data row (clsDrDORREZO_Item) containing one or more records
	''' </summary>
	''' <returns>A data row containing the requested records</returns>
	''' <remarks>Assumes only one record will be returned by the SELECT statement.</remarks>
	Friend Shared Function GetDataRow(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrDORREZO_Item
		Dim drResult As clsDrDORREZO_Item = Nothing

		Try
			Dim subParam As SqlParameter
			Dim lstWhereClauseParts As New List(Of String)

			' Select records
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
			"FROM [DORREZO_Item]"

			' Create individual WHERE clauses for each paired value
			For Each subParam In aspParams

				' remove the leading "@" from the parameter name (if present) in the clause
				If Not subParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & subParam.ParameterName)
				lstWhereClauseParts.Add("[" & subParam.ParameterName.Trim("@"c) & "] = " & subParam.ParameterName)

			Next

			' With no parameters there is no WHERE clause, and the first row of the whole table is
			' returned, as in the overload without filters.
			If lstWhereClauseParts.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereClauseParts.ToArray(), " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' Add parameters
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Load the values
					Using dtTemp As New clsDtDORREZO_Item
						sdaAdapter.Fill(dtTemp)

						' Extract the one data row
						If dtTemp.Rows.Count > 0 Then
							' Only the first match is returned and any further matches are
							' dropped. The query has no ORDER BY, so which match is first is not
							' fixed. With no match the result is Nothing.
							drResult = CType(dtTemp.Rows(0), clsDrDORREZO_Item)
						End If
					End Using
				End Using
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
		End Try

		Return drResult
	End Function


	''' <summary>
	''' Retrieve a typed data row (clsDrDORREZO_Item) containing one or more records
	''' </summary>
	''' <returns>A data row containing the requested records</returns>
	''' <remarks>Assumes only one record will be returned by the SELECT statement.</remarks>
	Friend Shared Function GetDataRowLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrDORREZO_Item
		Dim drResult As clsDrDORREZO_Item = Nothing

		Try
			Dim subParam As SqlParameter
			Dim lstWhereClauseParts As New List(Of String)

			' Select records
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
			"FROM [DORREZO_Item]"

			' Create individual WHERE clauses for each paired value
			For Each subParam In aspParams

				' remove the leading "@" from the parameter name (if present) in the clause
				If Not subParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & subParam.ParameterName)
				' This follows the same rule as GetRecordLike: strings use LIKE with
				' caller-supplied wildcards, and all other values, DBNull included, use =.
				If TypeOf subParam.Value Is String Then
					lstWhereClauseParts.Add("[" & subParam.ParameterName.Trim("@"c) & "] LIKE " & subParam.ParameterName)
				Else	' Not a string value, so force an exact match comparison
					lstWhereClauseParts.Add("[" & subParam.ParameterName.Trim("@"c) & "] = " & subParam.ParameterName)
				End If

			Next

			' With no parameters there is no WHERE clause, and the first row of the whole table is
			' returned.
			If lstWhereClauseParts.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereClauseParts.ToArray(), " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' Add parameters
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Load the values
					Using dtTemp As New clsDtDORREZO_Item
						sdaAdapter.Fill(dtTemp)

						' Extract the one data row
						If dtTemp.Rows.Count > 0 Then
							' Only the first match is returned and any further matches are
							' dropped. With no match the result is Nothing.
							drResult = CType(dtTemp.Rows(0), clsDrDORREZO_Item)
						End If
					End Using
				End Using
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
		End Try

		Return drResult
	End Function


	''' <summary>
	''' Retrieve a typed data row (clsDrDORREZO_Item) for the record with the given ID
	''' </summary>
	''' <returns>A data row containing the requested record</returns>
	''' <remarks>Asummes one record will be returned by the SELECT statement.</remarks>
	Friend Shared Function GetDataRow(scConnection As SqlConnection, intID As Integer) As clsDrDORREZO_Item
		Dim drResult As clsDrDORREZO_Item = Nothing

		Try
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
			"FROM [DORREZO_Item] " & _
			"WHERE [ID] = @ID"

			' Get the records
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				' Add parameters
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Load the values
					Using dtTemp As New clsDtDORREZO_Item
						sdaAdapter.Fill(dtTemp)

						' Extract the one data row
						If dtTemp.Rows.Count > 0 Then
							' With no row for this ID the result stays Nothing.
							drResult = CType(dtTemp.Rows(0), clsDrDORREZO_Item)
						End If
					End Using
				End Using
			End Using

		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
		End Try

		Return drResult
	End Function

#End Region


End Class
