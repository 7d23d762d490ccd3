Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTender

#Region " Method Wrappers "

#Region " DataTable "

#Region " Public "

#Region " Sort "

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	'''		Reads all data from the database table and returns it as a DataTable
	'''		object.
	''' </summary>
	''' 
	''' <param name="strOrderBy">
	'''		The column or columns to sort the data by. This will be inserted after
	'''		the ORDER BY clause of the SELECT statement, so you can specify 
	'''		multiple columns, as well as use the DESC keyword.
	''' </param>
	''' <param name="scConnection">
	'''		A live SqlConnection object to use to retrieve the data.
	''' </param>
	''' 
	''' <returns>
	'''		A new DataTable containing the data from the table.
	''' </returns>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
					ByVal strOrderBy As String, _
					ByVal scConnection As SqlConnection) As clsDtTender

		Const METHOD_NAME As String = "GetDataTable"

		Dim strSql As String
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try

			' This column list is repeated in every method of the class. Fill matches result
			' columns to the table's columns by name, so a column added here with no match in
			' clsDtTender is added to the returned table by default.
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender] " & _
					"ORDER BY " & strOrderBy

			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				' The timeout is in seconds. A query that runs longer raises a SqlException, which
				' the Catch below wraps.
				scmdCommand.CommandTimeout = 15
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					' Assigning to the function name sets the return value. If Fill throws, the
					' Catch rethrows, so a partly filled table never reaches the caller.
					GetDataTableSort = New clsDtTender
					' Fill leaves an already open connection open. Given a closed one, it opens
					' the connection and closes it again when done.
					sdaAdapter.Fill(GetDataTableSort)
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort is not turned into an ApplicationException.
			Throw

		Catch ex As Exception
			' Every other failure is reported with the class, METHOD_NAME and the table name, and
			' the original exception is kept as InnerException.
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function
	
#End Region 'Sort

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	'''		Reads data from the database table and returns it as a DataTable
	'''		object. Specify zero or more name-value pairs to use as filter 
	'''		parameters. The resulting SQL will join these with AND.
	''' </summary>
	''' 
	''' <param name="scConnection">
	'''		A live SqlConnection object to use to retrieve the data.
	''' </param>
	''' <param name="aspParams">
	'''		An array of SqlParameter objects that hold the values to filter by.
	'''		Specify zero or more name-value pairs to use as filter parameters. 
	'''		The resulting SQL will join these with AND.
	''' </param>
	''' 
	''' <returns>
	'''		A new DataTable containing the data from the table.
	''' </returns>
	''' 
	''' <remarks>
	'''		This function will generate a SELECT statement with a WHERE clause built
	'''		out of the passed-in parameters. The conditions are always ANDed together.
	'''	</remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTable( _
					ByVal scConnection As SqlConnection, _
					ByVal ParamArray aspParams As SqlParameter()) As clsDtTender

		Const METHOD_NAME As String = "GetDataTable"

		Dim strSql As String
		Dim colConditions As List(Of String)
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try
			colConditions = New List(Of String)
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender]"

			'---------------------------------------------------------------
			'	Populate the WHERE clause from the parameter list, and 
			'	add the parameters we're filtering by.
			'---------------------------------------------------------------
			For Each par As SqlParameter In aspParams
				' The leading @ is required because the same name is used twice. Trimmed, it
				' becomes the column name; untrimmed, it is the placeholder. Without the @, a name
				' such as "Code" would give "[Code] = Code", which compares the column with
				' itself. This exception is raised inside the Try, so callers receive it wrapped
				' in a second ApplicationException.
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				' Each parameter name must equal a Tender column name apart from the @. For
				' example, "@Code" gives "[Code] = @Code". Trim removes @ from both ends of the
				' name.
				colConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next
			' With no parameters there is no WHERE clause, and every row of Tender is returned.
			If colConditions.Count > 0 Then
				' For example, @Code and @Inactive give " WHERE [Code] = @Code AND [Inactive] =
				' @Inactive".
				strSql &= " WHERE " & Join(colConditions.ToArray, " AND ")
			End If

			' The command is built only after strSql is complete, so the WHERE clause is part of
			' its text.
			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				scmdCommand.CommandTimeout = 15
				' The placeholders in strSql are resolved from these parameters by name. A
				' SqlParameter can belong to only one SqlParameterCollection, so each call needs
				' parameter objects that are not already held by another command.
				scmdCommand.Parameters.AddRange(aspParams)
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					GetDataTable = New clsDtTender
					sdaAdapter.Fill(GetDataTable)
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function

#Region " Sort "

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	'''		Reads data from the database table and returns it as a DataTable
	'''		object. Specify zero or more name-value pairs to use as filter 
	'''		parameters. The resulting SQL will join these with AND.
	''' </summary>
	''' 
	''' <param name="strOrderBy">
	'''		The column or columns to sort the data by. This will be inserted after
	'''		the ORDER BY clause of the SELECT statement, so you can specify 
	'''		multiple columns, as well as use the DESC keyword.
	''' </param>
	''' <param name="scConnection">
	'''		A live SqlConnection object to use to retrieve the data.
	''' </param>
	''' <param name="aspParams">
	'''		An array of SqlParameter objects that hold the values to filter by.
	'''		Specify zero or more name-value pairs to use as filter parameters. 
	'''		The resulting SQL will join these with AND.
	''' </param>
	''' 
	''' <returns>
	'''		A new DataTable containing the data from the table.
	''' </returns>
	''' 
	''' <remarks>
	'''		This function will generate a SELECT statement with a WHERE clause built
	'''		out of the passed-in parameters. The conditions are always ANDed together.
	'''	</remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
					ByVal strOrderBy As String, _
					ByVal scConnection As SqlConnection, _
					ByVal ParamArray aspParams As SqlParameter()) As clsDtTender

		Const METHOD_NAME As String = "GetDataTable"

		Dim strSql As String
		Dim colConditions As List(Of String)
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try
			colConditions = New List(Of String)
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender]"

			'---------------------------------------------------------------
			'	Populate the WHERE clause from the parameter list, and 
			'	add the parameters we're filtering by.
			'---------------------------------------------------------------
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				' Each name must match a Tender column once the @ is trimmed, e.g. "@ID" gives
				' "[ID] = @ID".
				colConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next
			If colConditions.Count > 0 Then
				strSql &= " WHERE " & Join(colConditions.ToArray, " AND ")
			End If
			' ORDER BY has to follow the WHERE clause. strOrderBy is inserted as given, so an
			' empty string leaves a bare ORDER BY, and the query fails with a syntax error that
			' reaches the caller as the wrapped ApplicationException.
			strSql &= " ORDER BY " & strOrderBy

			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					GetDataTableSort = New clsDtTender
					sdaAdapter.Fill(GetDataTableSort)
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function

#End Region 'Sort

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	'''		Reads data from the database table and returns it as a DataTable
	'''		object. Specify zero or more name-value pairs to use as filter 
	'''		parameters. The resulting SQL will join these with AND.
	''' </summary>
	''' 
	''' <param name="scConnection">
	'''		A live SqlConnection object to use to retrieve the data.
	''' </param>
	''' <param name="aspParams">
	'''		An array of SqlParameter objects that hold the values to filter by.
	'''		Specify zero or more name-value pairs to use as filter parameters. 
	'''		The resulting SQL will join these with AND.
	''' </param>
	''' 
	''' <returns>
	'''		A new DataTable containing the data from the table.
	''' </returns>
	''' 
	''' <remarks>
	'''		This function will generate a SELECT statement with a WHERE clause built
	'''		out of the passed-in parameters. The conditions are always ANDed together.
	''' </remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableLike( _
					ByVal scConnection As SqlConnection, _
					ByVal ParamArray aspParams As SqlParameter()) As clsDtTender

		Const METHOD_NAME As String = "GetDataTable"

		Dim strSql As String
		Dim colConditions As List(Of String)
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try
			colConditions = New List(Of String)
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender]"

			'---------------------------------------------------------------
			'	Populate the WHERE clause from the parameter list, and 
			'	add the parameters we're filtering by.
			'---------------------------------------------------------------
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				' Only String values are compared with LIKE, so % and _ inside them act as
				' wildcards. A string without wildcards still matches only the exact text. Values
				' of any other type, including DBNull.Value, use =, and "= NULL" matches no rows
				' under the default ANSI_NULLS setting.
				If TypeOf par.Value Is String Then
					' For example, @Description set to "Cash%" gives "[Description] LIKE
					' @Description" and matches every description beginning with Cash.
					colConditions.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					colConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next
			If colConditions.Count > 0 Then
				strSql &= " WHERE " & Join(colConditions.ToArray, " AND ")
			End If

			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					GetDataTableLike = New clsDtTender
					sdaAdapter.Fill(GetDataTableLike)
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function

#Region " Sort "

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	'''		Reads data from the database table and returns it as a DataTable
	'''		object. Specify zero or more name-value pairs to use as filter 
	'''		parameters. The resulting SQL will join these with AND.
	''' </summary>
	''' 
	''' <param name="strOrderBy">
	'''		The column or columns to sort the data by. This will be inserted after
	'''		the ORDER BY clause of the SELECT statement, so you can specify 
	'''		multiple columns, as well as use the DESC keyword.
	''' </param>
	''' <param name="scConnection">
	'''		A live SqlConnection object to use to retrieve the data.
	''' </param>
	''' <param name="aspParams">
	'''		An array of SqlParameter objects that hold the values to filter by.
	'''		Specify zero or more name-value pairs to use as filter parameters. 
	'''		The resulting SQL will join these with AND.
	''' </param>
	''' 
	''' <returns>
	'''		A new DataTable containing the data from the table.
	''' </returns>
	''' 
	''' <remarks>
	'''		This function will generate a SELECT statement with a WHERE clause built
	'''		out of the passed-in parameters. The conditions are always ANDed together.
	''' </remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableLikeSort( _
					ByVal strOrderBy As String, _
					ByVal scConnection As SqlConnection, _
					ByVal ParamArray aspParams As SqlParameter()) As clsDtTender

		Const METHOD_NAME As String = "GetDataTable"

		Dim strSql As String
		Dim colConditions As List(Of String)
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try
			colConditions = New List(Of String)
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender]"

			'---------------------------------------------------------------
			'	Populate the WHERE clause from the parameter list, and 
			'	add the parameters we're filtering by.
			'---------------------------------------------------------------
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				' Same rule as in GetDataTableLike: String values use LIKE with % and _ as
				' wildcards, and all other values use =.
				If TypeOf par.Value Is String Then
					colConditions.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					colConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next
			If colConditions.Count > 0 Then
				strSql &= " WHERE " & Join(colConditions.ToArray, " AND ")
			End If
			' Appended after the WHERE clause for the same reason as in GetDataTableSort; an empty
			' strOrderBy makes the query fail.
			strSql &= " ORDER BY " & strOrderBy

			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					GetDataTableLikeSort = New clsDtTender
					sdaAdapter.Fill(GetDataTableLikeSort)
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function

#End Region 'Sort

#End Region 'Public

#Region " Private "

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''		Retrieves data from the Tender table, filtered on the ID field.
	''' </summary>
	''' 
	''' <param name="scConnection">
	'''		A live database connection to use to retrieve the data. The connection
	'''		must be open.
	''' </param>
	''' <param name="intID">
	'''		The ID of the of the record to retrieve. Corresponds
	'''		to the ID field in the database table.
	''' </param>
	''' 
	''' <returns>
	'''		A DataTable containing all the fields and records retrieved from the
	'''		database.
	''' </returns>
	''' 
	''' <remarks>
	'''		The calling procedure is responsible for ensuring that the passed-in
	'''		connection remains open for the duration of the method call. It will not
	'''		disposed or closed here.
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataTable( _
					ByVal scConnection As SqlConnection, _
					ByVal intID As Integer) As clsDtTender

		Const METHOD_NAME As String = "GetDataTable"

		Dim strSql As String
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try
			' The ID is passed as a parameter rather than joined into the text. If no row has this
			' ID, an empty table is returned and no error is raised.
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender] " & _
					"WHERE [ID] = @ID"

			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				scmdCommand.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument.
				scmdCommand.Parameters.AddWithValue("@ID", intID)
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					GetDataTable = New clsDtTender
					sdaAdapter.Fill(GetDataTable)
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function

#Region " Sort "

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''		Retrieves data from the Tender table, filtered on the ID field.
	''' </summary>
	''' 
	''' <param name="strOrderBy">
	'''		The column or columns to sort the data by. This will be inserted after
	'''		the ORDER BY clause of the SELECT statement, so you can specify 
	'''		multiple columns, as well as use the DESC keyword.
	''' </param>
	''' <param name="scConnection">
	'''		A live database connection to use to retrieve the data. The connection
	'''		must be open.
	''' </param>
	''' <param name="intID">
	'''		The ID of the of the record to retrieve. Corresponds
	'''		to the ID field in the database table.
	''' </param>
	''' 
	''' <returns>
	'''		A DataTable containing all the fields and records retrieved from the
	'''		database.
	''' </returns>
	''' 
	''' <remarks>
	'''		The calling procedure is responsible for ensuring that the passed-in
	'''		connection remains open for the duration of the method call. It will not
	'''		disposed or closed here.
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
					ByVal strOrderBy As String, _
					ByVal scConnection As SqlConnection, _
					ByVal intID As Integer) As clsDtTender

		Const METHOD_NAME As String = "GetDataTable"

		Dim strSql As String
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try
			' The ID filter comes before ORDER BY, and strOrderBy is appended as given.
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender] " & _
					"WHERE [ID] = @ID ORDER BY " & strOrderBy

			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddWithValue("@ID", intID)
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					GetDataTableSort = New clsDtTender
					sdaAdapter.Fill(GetDataTableSort)
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function

#End Region 'Sort

#End Region 'Private

#End Region 'DataTable

#Region " DataSet "

#Region " Public "

#Region " Sort "

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	'''		Reads all data from the database table and returns it as a DataSet
	'''		object, with a sinle Tender DataTable.
	''' </summary>
	''' 
	''' <param name="scConnection">
	'''		A live SqlConnection object to use to retrieve the data.
	''' </param>
	''' 
	''' <returns>
	'''		A new DataSet with a DataTable containing the data from the table.
	''' </returns>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet( _
					ByVal scConnection As SqlConnection) As clsDsTender

		Const METHOD_NAME As String = "GetDataSet"

		Dim strSql As String
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try
			' With no WHERE or ORDER BY, every row is returned, and SQL Server does not guarantee
			' their order.
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender]"

			' Same timeout and disposal pattern as the DataTable methods; the connection is
			' neither opened nor closed here unless Fill has to open it.
			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				scmdCommand.CommandTimeout = 15
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					GetDataSet = New clsDsTender
					' Rows go into the data set's table named Tender, which Fill creates if the
					' data set has no table by that name.
					sdaAdapter.Fill(GetDataSet, "Tender")
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function
	
#End Region 'Sort

#End Region 'Public

#Region " Private "

#Region " Sort "

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	'''		Reads all data from the database table and returns it as a DataSet
	'''		object, with a sinle Tender DataTable.
	''' </summary>
	''' 
	''' <param name="strOrderBy">
	'''		The column or columns to sort the data by. This will be inserted after
	'''		the ORDER BY clause of the SELECT statement, so you can specify 
	'''		multiple columns, as well as use the DESC keyword.
	''' </param>
	''' <param name="scConnection">
	'''		A live SqlConnection object to use to retrieve the data.
	''' </param>
	''' 
	''' <returns>
	'''		A new DataSet with a DataTable containing the data from the table.
	''' </returns>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort( _
					ByVal strOrderBy As String, _
					ByVal scConnection As SqlConnection) As clsDsTender

		Const METHOD_NAME As String = "GetDataSet"

		Dim strSql As String
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender] " & _
					"ORDER BY " & strOrderBy

			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				scmdCommand.CommandTimeout = 15
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					GetDataSetSort = New clsDsTender
					' Rows go into the table named Tender, in the order given by strOrderBy.
					sdaAdapter.Fill(GetDataSetSort, "Tender")
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function
	
#End Region 'Sort

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	'''		Reads data from the database table and returns it as a DataSet object
	'''		containing a single Tender DataTable. Specify zero or more name-value pairs 
	'''		to use as filter parameters. The resulting SQL will join these with AND.
	''' </summary>
	''' 
	''' <param name="scConnection">
	'''		A live SqlConnection object to use to retrieve the data.
	''' </param>
	''' <param name="aspParams">
	'''		An array of SqlParameter objects that hold the values to filter by.
	'''		Specify zero or more name-value pairs to use as filter parameters. 
	'''		The resulting SQL will join these with AND.
	''' </param>
	''' 
	''' <returns>
	'''		A new DataSet containing the data from the table.
	''' </returns>
	''' 
	''' <remarks>
	'''		This function will generate a SELECT statement with a WHERE clause built
	'''		out of the passed-in parameters. The conditions are always ANDed together.
	'''	</remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet( _
					ByVal scConnection As SqlConnection, _
					ByVal ParamArray aspParams As SqlParameter()) As clsDsTender

		Const METHOD_NAME As String = "GetDataSet"

		Dim strSql As String
		Dim colConditions As List(Of String)
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try
			colConditions = New List(Of String)
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender]"

			'---------------------------------------------------------------
			'	Populate the WHERE clause from the parameter list, and 
			'	add the parameters we're filtering by.
			'---------------------------------------------------------------
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				' Each name must match a Tender column once the @ is trimmed; every condition uses
				' =, so string values are compared exactly.
				colConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next
			If colConditions.Count > 0 Then
				strSql &= " WHERE " & Join(colConditions.ToArray, " AND ")
			End If

			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					GetDataSet = New clsDsTender
					' Rows go into the data set's table named Tender; with no parameters, every
					' row of Tender is loaded.
					sdaAdapter.Fill(GetDataSet, "Tender")
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function

#Region " Sort "

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	'''		Reads data from the database table and returns it as a DataSet object
	'''		containing a single Tender DataTable. Specify zero or more name-value pairs 
	'''		to use as filter parameters. The resulting SQL will join these with AND.
	''' </summary>
	''' 
	''' <param name="strOrderBy">
	'''		The column or columns to sort the data by. This will be inserted after
	'''		the ORDER BY clause of the SELECT statement, so you can specify 
	'''		multiple columns, as well as use the DESC keyword.
	''' </param>
	''' <param name="scConnection">
	'''		A live SqlConnection object to use to retrieve the data.
	''' </param>
	''' <param name="aspParams">
	'''		An array of SqlParameter objects that hold the values to filter by.
	'''		Specify zero or more name-value pairs to use as filter parameters. 
	'''		The resulting SQL will join these with AND.
	''' </param>
	''' 
	''' <returns>
	'''		A new DataSet containing the data from the table.
	''' </returns>
	''' 
	''' <remarks>
	'''		This function will generate a SELECT statement with a WHERE clause built
	'''		out of the passed-in parameters. The conditions are always ANDed together.
	'''	</remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort( _
					ByVal strOrderBy As String, _
					ByVal scConnection As SqlConnection, _
					ByVal ParamArray aspParams As SqlParameter()) As clsDsTender

		Const METHOD_NAME As String = "GetDataSet"

		Dim strSql As String
		Dim colConditions As List(Of String)
		Dim scmdCommand As SqlCommand
		Dim sdaAdapter As SqlDataAdapter

		Try
			colConditions = New List(Of String)
			strSql = "SELECT " & _
						"[HQID], " & _
						"[PreventOverTendering], " & _
						"[VerificationType], " & _
						"[VerifyViaEDC], " & _
						"[ID], " & _
						"[Description], " & _
						"[AdditionalDetailType], " & _
						"[PrinterValidation], " & _
						"[ValidationLine1], " & _
						"[ValidationLine2], " & _
						"[ValidationLine3], " & _
						"[GLAccount], " & _
						"[ScanCode], " & _
						"[RoundToValue], " & _
						"[Code], " & _
						"[MaximumAmount], " & _
						"[DBTimeStamp], " & _
						"[DoNotPopCashDrawer], " & _
						"[CurrencyID], " & _
						"[DisplayOrder], " & _
						"[ValidationMask], " & _
						"[SignatureRequired], " & _
						"[AllowMultipleEntries], " & _
						"[DebitSurcharge], " & _
						"[SupportCashBack], " & _
						"[CashBackLimit], " & _
						"[CashBackFee], " & _
						"[Inactive] " & _
					"FROM [Tender]"

			'---------------------------------------------------------------
			'	Populate the WHERE clause from the parameter list, and 
			'	add the parameters we're filtering by.
			'---------------------------------------------------------------
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				' Every condition uses =, so string values are compared exactly and wildcards in
				' them have no special meaning.
				colConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next
			If colConditions.Count > 0 Then
				strSql &= " WHERE " & Join(colConditions.ToArray, " AND ")
			End If
			' Appended after the WHERE clause; an empty strOrderBy makes the query fail.
			strSql &= " ORDER BY " & strOrderBy

			scmdCommand = New SqlCommand(strSql, scConnection)
			Using scmdCommand
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				sdaAdapter = New SqlDataAdapter(scmdCommand)
				Using sdaAdapter
					GetDataSetSort = New clsDsTender
					' Rows go into the table named Tender, filtered by the parameters and sorted
					' by strOrderBy.
					sdaAdapter.Fill(GetDataSetSort, "Tender")
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException( _
						"clsDbTender." & METHOD_NAME & ": " & _
								"Error retrieving data from table ""Tender"": " & _
								ex.Message, _
						ex)
		End Try

	End Function
	
#End Region 'Sort

#End Region 'Private

#End Region 'DataSet

#End Region 'Method Wrappers	

End Class 'clsDbTender
