Imports System.Data.SqlClient
Imports System.Text

Partial Friend NotInheritable Class clsDbSupplierList

#Region " GetDataSetSort() "

	''' <summary>
	''' Gets a strongly-typed dataset containing all columns and rows from the table
	''' </summary>
	''' <param name="strOrderBy">SQL fragment to sort by (i.e. "[Name] DESC")</param>
	''' <param name="scConnection">A valid connection to the database</param>
	''' <param name="stTransaction">Transaction to run under, null to run standalone</param>
	''' <param name="aspParams">Optional list of SqlParamters to use as a filter 
	''' (must start with @ and correspond to a real field and use the correct datatype) </param>
	''' <remarks>Only columns, rows and parameters that actually exist are used.</remarks>
	Friend Shared Function GetDataSetSort _
		(ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) _
	As clsDsSupplierList
		' strOrderBy is appended exactly as written and must hold at least one sort term. An empty
		' string leaves a bare ORDER BY, which the server rejects, and that error comes back
		' wrapped.
		Try
			'Get all values in the view
			Dim cmd As SqlClient.SqlCommand
			Dim sbSql As New System.Text.StringBuilder("SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]")
			Dim strWhere As New System.Collections.Generic.List(Of System.String)
			' An empty ParamArray adds no WHERE clause, so every row of the table is returned.
			For Each spThis As SqlParameter In aspParams
				' The name is checked before any SQL is built, so a bad name fails before a
				' command exists. The outer catch wraps this error too.
				If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				' The column name is the parameter name with its '@' removed. For example, @ItemID
				' gives "[ItemID] = @ItemID", so the name must match a column of SupplierList
				' exactly.
				strWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next

			'Append a WHERE clause if necessary
			If strWhere.Count > 0 Then sbSql.Append(" WHERE " & Join(strWhere.ToArray(), " AND "))

			'Append the ORDER BY clause
			sbSql.Append(" ORDER BY " & strOrderBy)

			'Create the command
			cmd = New SqlCommand(sbSql.ToString(), scConnection, stTransaction)

			' Finally disposes the command even when Fill fails.
			Try

				'Set a 15s timeout
				cmd.CommandTimeout = 15

				'Add parameters
				cmd.Parameters.AddRange(aspParams)

				'Execute and dump into dataset
				Using sdaAdaptor As New SqlDataAdapter(cmd)
					' If Fill throws, the outer catch replaces the result with an exception, so
					' the caller never receives a partly filled dataset.
					GetDataSetSort = New clsDsSupplierList
					' The source table name must match the typed table's name so rows fill the
					' typed table rather than a new untyped one.
					sdaAdaptor.Fill(GetDataSetSort, "SupplierList")
				End Using

			Finally
				'Housekeeping 
				If Not cmd Is Nothing Then CType(cmd, IDisposable).Dispose()

			End Try

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is passed on as it is rather than wrapped, so its type still reaches
			' the caller.
			Throw

		Catch ex As Exception
			' Every other failure is wrapped in an ApplicationException, and the original is kept
			' as InnerException.
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetDataSetLike() "

	''' <summary>
	''' Gets a strongly-typed dataset containing all columns and rows from the table
	''' </summary>
	''' <param name="scConnection">A valid connection to the database</param>
	''' <param name="stTransaction">Transaction to run under, null to run standalone</param>
	''' <param name="aspParams">List of SqlParameters to use as a filter 
	''' (must start with @ and correspond to a real field and use the correct datatype) </param>
	''' <remarks>Only columns, rows and parameters that actually exist are used. This function will use a ""LIKE"" 
	''' statement instead of an ""=""</remarks>
	Friend Shared Function GetDataSetLike _
		(ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) _
	As clsDsSupplierList

		'Start a try block so any calling function has the benefit of just one catch block
		Try

			'Get all values in the view
			'Create the command
			Dim sbSql As New System.Text.StringBuilder("SELECT [MinimumOrder], [ID], [ItemID], " + _
				"[SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]")
			Dim strWhere As New System.Collections.Generic.List(Of System.String)
			For Each spThis As SqlParameter In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				' Only String values get LIKE, so callers supply their own % or _ wildcards. All
				' other types, including DBNull, compare with =.
				If TypeOf spThis.Value Is String Then
					' For example, @SupplierID with "AB%" becomes "[SupplierID] LIKE @SupplierID".
					strWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					strWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next

			'Append a WHERE clause if necessary
			If strWhere.Count > 0 Then sbSql.Append(" WHERE " & Join(strWhere.ToArray(), " AND "))
			' The command is created after the WHERE text is complete, since its text cannot pick
			' up later terms.
			Dim cmd As New SqlCommand(sbSql.ToString(), scConnection, stTransaction)

			Try

				'Set a 15s timeout
				cmd.CommandTimeout = 15

				'Add parameters
				cmd.Parameters.AddRange(aspParams)

				'Execute and dump into dataset
				Using sdaAdaptor As New SqlDataAdapter(cmd)
					GetDataSetLike = New clsDsSupplierList
					' The name "SupplierList" maps the rows onto the typed table inside the
					' dataset.
					sdaAdaptor.Fill(GetDataSetLike, "SupplierList")
				End Using

			Finally
				'Housekeeping 
				If Not cmd Is Nothing Then CType(cmd, IDisposable).Dispose()

			End Try

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is passed on as it is rather than wrapped.
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetDataSetLikeSort() "

	''' <summary>
	''' Gets a strongly-typed dataset containing all columns and rows from the table
	''' </summary>
	''' <param name="strOrderBy">SQL fragment to sort by (i.e. "[Name] DESC")</param>
	''' <param name="scConnection">A valid connection to the database</param>
	''' <param name="stTransaction">Transaction to run under, null to run standalone</param>
	''' <param name="aspParams">Optional list of SqlParamters to use as a filter 
	''' (must start with @ and correspond to a real field and use the correct datatype) </param>
	''' <remarks>Only columns, rows and parameters that actually exist are used. This function will use a ""LIKE"" 
	''' statement instead of an ""=""</remarks>
	Friend Shared Function GetDataSetLikeSort _
		(ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) _
	As clsDsSupplierList
		' strOrderBy is appended exactly as written and must hold at least one sort term. An empty
		' string leaves a bare ORDER BY, which the server rejects.
		Try
			'Get all values in the view
			Dim sbSql As New System.Text.StringBuilder("SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], " + _
				"[Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]")
			Dim strWhere As New System.Collections.Generic.List(Of System.String)
			For Each spThis As SqlParameter In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				' Only String values get LIKE, so callers supply their own % or _ wildcards. All
				' other types compare with =.
				If TypeOf spThis.Value Is String Then
					strWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					strWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next

			'Append a WHERE clause if necessary
			If strWhere.Count > 0 Then sbSql.Append(" WHERE " & Join(strWhere.ToArray(), " AND "))

			'Append the ORDER BY clause
			sbSql.Append(" ORDER BY " & strOrderBy)

			'Create the command
			Dim cmd As New SqlCommand(sbSql.ToString(), scConnection, stTransaction)

			Try

				'Set a 15s timeout
				cmd.CommandTimeout = 15

				'Add parameters
				cmd.Parameters.AddRange(aspParams)

				'Execute and dump into dataset
				Using sdaAdaptor As New SqlDataAdapter(cmd)
					GetDataSetLikeSort = New clsDsSupplierList
					sdaAdaptor.Fill(GetDataSetLikeSort, "SupplierList")
				End Using

			Finally
				'Housekeeping 
				If Not cmd Is Nothing Then CType(cmd, IDisposable).Dispose()

			End Try

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetDataSet() "

	''' <summary>
	''' Gets a strongly-typed dataset containing all columns and rows from the table, filtered by the primary key
	''' </summary>
	''' <param name="scConnection">A valid connection to the database</param>
	''' <param name="stTransaction">Transaction to run under, null to run standalone</param>
	''' <param name="intID">The primary key of the row to filter on</param>
	Friend Shared Function GetDataSet _
		(ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal intID As System.Int32) _
	As clsDsSupplierList
		' ID is the key used for matching, so the filled table holds zero or one row.
		Try

			'Get all values in the view
			Dim sSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList] WHERE [ID] = @ID"

			'Create the command
			Dim cmd As New SqlCommand(sSql, scConnection, stTransaction)

			Try

				'Set a 15s timeout
				cmd.CommandTimeout = 15

				'Add parameters
				cmd.Parameters.AddWithValue("@ID", intID)

				'Execute and dump into dataset
				Using sdaAdaptor As New SqlDataAdapter(cmd)
					GetDataSet = New clsDsSupplierList
					sdaAdaptor.Fill(GetDataSet, "SupplierList")
				End Using

			Finally
				'Housekeeping 
				If Not cmd Is Nothing Then CType(cmd, IDisposable).Dispose()

			End Try

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetRecord() By Primary Key"

	''' <summary>
	''' Gets a strongly-typed dataset containing all columns of the first row which matches the specified primary key values.
	''' </summary>
	''' <param name="scConnection">A valid connection to the database</param>
	''' <param name="stTransaction">Transaction to run under, null to run standalone</param>
	''' <param name="intID">ID value to match to return</param>
	Friend Shared Function GetRecord _
		(ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal intID As System.Int32) _
	As clsDsSupplierList
		' The query is the same as GetDataSet's: zero or one row for the given ID.
		Try

			'Get all values in the view
			Dim sSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList] WHERE [ID] = @ID"

			'Create the command
			Dim cmd As New SqlCommand(sSql, scConnection, stTransaction)

			Try

				'Set a 15s timeout
				cmd.CommandTimeout = 15

				'Add parameters
				cmd.Parameters.AddWithValue("@ID", intID)

				'Execute and dump into dataset
				Using sdaAdaptor As New SqlDataAdapter(cmd)
					GetRecord = New clsDsSupplierList
					sdaAdaptor.Fill(GetRecord, "SupplierList")
				End Using

			Finally
				'Housekeeping 
				If Not cmd Is Nothing Then CType(cmd, IDisposable).Dispose()

			End Try

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetRecord() by Parameters"

	''' <summary>
	''' Gets a strongly-typed dataset containing all columns of the first row which 
	''' matches the specifed parameters. (Always use primary key if possible).
	''' </summary>
	''' <param name="scConnection">A valid connection to the database</param>
	''' <param name="stTransaction">Transaction to run under, null to run standalone</param>
	''' <param name="aspParams">Parameters to match (must start with @ and correspond to 
	''' a real field and use the correct datatype)</param>
	Friend Shared Function GetRecord _
		(ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) _
	As clsDsSupplierList

		' Fill loads every row that matches the filter, not just one. With no parameters the whole
		' table is returned.
		Try

			'Get all values in the table
			Dim sbSql As New System.Text.StringBuilder("SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]")

			'Build the fragment
			Dim strWhere As New System.Collections.Generic.List(Of System.String)
			For Each spThis As SqlParameter In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				' Every term uses =, so values must match exactly and in the column's data type.
				strWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next

			'Append a WHERE clause if necessary
			If strWhere.Count > 0 Then sbSql.Append(" WHERE " & Join(strWhere.ToArray(), " AND "))

			'Create the command
			Dim cmd As New SqlCommand(sbSql.ToString(), scConnection, stTransaction)

			' Parameters are added only after the SQL is built, because the names placed in the
			' text must match the names in this collection.
			Try
				'Set a 15s timeout
				cmd.CommandTimeout = 15

				'Add parameters
				cmd.Parameters.AddRange(aspParams)

				'Execute and dump into dataset
				Using sdaAdaptor As New SqlDataAdapter(cmd)
					GetRecord = New clsDsSupplierList
					sdaAdaptor.Fill(GetRecord, "SupplierList")
				End Using

			Finally
				'Housekeeping 
				If Not cmd Is Nothing Then CType(cmd, IDisposable).Dispose()

			End Try

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " + ex.Message, ex)
		End Try

	End Function

#End Region

#Region " GetRecordLike() "

	''' <summary>
	''' Gets a strongly-typed dataset containing all columns of the first row which 
	''' matches the specifed parameters. Use of LIKE for the where statement
	''' </summary>
	''' <param name="scConnection">A valid connection to the database</param>
	''' <param name="stTransaction">Transaction to run under, null to run standalone</param>
	''' <param name="aspParams">Parameters to match (must start with @ and correspond to 
	''' a real field and use the correct datatype)</param>
	Friend Shared Function GetRecordLike _
		(ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) _
	As clsDsSupplierList
		Try
			'Get all values in the table
			Dim sbSql As New System.Text.StringBuilder("SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], " + _
				"[Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]")

			'Build the fragment
			Dim strWhere As New System.Collections.Generic.List(Of System.String)
			For Each spThis As SqlParameter In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " + spThis.ParameterName)
				' Only String values get LIKE, so callers supply their own % or _ wildcards. All
				' other types compare with =.
				If TypeOf spThis.Value Is String Then
					strWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					strWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next

			'Append a WHERE clause if necessary
			If strWhere.Count > 0 Then sbSql.Append(" WHERE " & Join(strWhere.ToArray(), " AND "))

			'Create the command
			Dim cmd As New SqlCommand(sbSql.ToString(), scConnection, stTransaction)

			Try

				'Set a 15s timeout
				cmd.CommandTimeout = 15

				'Add parameters
				cmd.Parameters.AddRange(aspParams)

				'Execute and dump into dataset
				Using sdaAdaptor As New SqlDataAdapter(cmd)
					GetRecordLike = New clsDsSupplierList
					sdaAdaptor.Fill(GetRecordLike, "SupplierList")
				End Using

			Finally
				'Housekeeping 
				If Not cmd Is Nothing Then CType(cmd, IDisposable).Dispose()

			End Try

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Function

#End Region

#Region " Delete()"

	''' <summary>
	''' Deletes a row from the database
	''' </summary>
	''' <param name="intID">Primary key value</param>
	Friend Shared Sub Delete _
		(ByVal intID As System.Int32)
		' This overload opens and owns its own connection from Settings.RmsConnectionString. Using
		' closes it even if the delete fails.
		Try

			'Build the delete statement
			Dim sSql As String = "DELETE FROM [SupplierList] WHERE [ID] = @ID"

			'Create the command
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				'Open the connection
				scConnection.Open()

				' ExecuteNonQuery's row count is ignored, so deleting an ID that does not exist
				' succeeds silently.
				Using cmd As New SqlCommand(sSql, scConnection)

					'Set a 15s timeout
					cmd.CommandTimeout = 15

					'Add parameters
					cmd.Parameters.AddWithValue("@ID", intID)

					'Execute
					cmd.ExecuteNonQuery()
				End Using

				'Close the connection
				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbSupplierList.Delete: Error deleting data from table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Deletes a row from the database
	''' </summary>
	''' <param name="scConnection">A valid connection to the database</param>
	''' <param name="intID">Primary key value</param>
	''' <remarks>Use this overload to run deletes on an existing connection</remarks>
	Friend Shared Sub Delete _
		(ByVal scConnection As SqlConnection, _
		ByVal intID As System.Int32)
		' The connection must already be open, and this overload neither opens nor closes it. If a
		' transaction is pending on that connection, use the overload that takes the transaction.
		Try

			'Build the delete statement
			Dim sSql As String = "DELETE FROM [SupplierList] WHERE [ID] = @ID"

			'Create the command
			Using cmd As New SqlCommand(sSql, scConnection)
				'Set a 15s timeout
				cmd.CommandTimeout = 15

				'Add parameters
				cmd.Parameters.AddWithValue("@ID", intID)

				'Execute
				cmd.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbSupplierList.Delete: Error deleting data from table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Deletes a row from the database
	''' </summary>
	''' <param name="scConnection">A valid connection to the database</param>
	''' <param name="stTransaction">Transaction to run under, null to run standalone</param>
	''' <param name="intID">Primary key value</param>
	''' <remarks>Use this overload to run deletes under a transaction</remarks>
	Friend Shared Sub Delete _
		(ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal intID As System.Int32)
		' stTransaction must belong to scConnection, and committing or rolling back is left to the
		' caller.
		Try

			'Build the delete statement
			Dim sSql As String = "DELETE FROM [SupplierList] WHERE [ID] = @ID"

			'Create the command
			Using cmd As New SqlCommand(sSql, scConnection, stTransaction)
				'Set a 15s timeout
				cmd.CommandTimeout = 15

				'Add parameters
				cmd.Parameters.AddWithValue("@ID", intID)

				'Execute
				cmd.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbSupplierList.Delete: Error deleting data from table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Sub

#End Region

#Region " LookupDataRowFromTable "

	''' <summary>
	''' Returns a strongly-typed DataRow from a strongly-typed DataTable
	''' based on a filter composed from the specified parameters.
	''' </summary>
	''' <param name="dtTable">DataTable to lookup data from</param>
	''' <param name="aspParams">Parameters to lookup based on</param>
	''' <remarks>Null is returned if no results were found. All parameters
	''' and fields must exist in the target table.</remarks>
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtSupplierList, ByVal ParamArray aspParams() As SqlParameter) As clsDrSupplierList

		'Declarations
		Dim adrResults() As clsDrSupplierList		'Array of datarows to retrieve by lookup
		Dim lstSelect As New List(Of String)		'String of where items to select
		Dim spThis As SqlParameter

		Try

			'Build the lookup string
			For Each spThis In aspParams
				' The '@' is checked here as well, because Substring(1) below drops the first
				' character without looking at it.
				If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)

				' Strings must be tested before IsNumeric, because IsNumeric is also true for
				' numeric text. A string such as "123" must stay quoted so it compares against a
				' text column.
				Select Case True
					Case TypeOf spThis.Value Is String
						' This is DataTable.Select expression syntax, not T-SQL. The field name
						' has no brackets, and single quotes are doubled, so O'Neil becomes
						' 'O''Neil'.
						lstSelect.Add(spThis.ParameterName.Substring(1) & " = '" & CStr(spThis.Value).Replace("'", "''") & "'")
					Case TypeOf spThis.Value Is Boolean
						' Booleans go in as the quoted text 'True' or 'False', and the table
						' expression converts them to the column type.
						lstSelect.Add(spThis.ParameterName.Substring(1) & " = '" & CBool(spThis.Value) & "'")
					Case TypeOf spThis.Value Is DateTime
						' The invariant culture keeps the filter text the same whatever the
						' machine's regional settings are.
						lstSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spThis.ParameterName.Substring(1) & " = #{0}#", spThis.Value))
					Case IsNumeric(spThis.Value)
						' Formatting uses the invariant culture so the decimal separator is always
						' a point. For example, 12.5 is written as 12.5, not 12,5, which would
						' break the expression.
						lstSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spThis.ParameterName.Substring(1) & " = {0}", spThis.Value))
					Case Else
						' A DBNull value lands here. A Nothing value fails on GetType instead, and
						' the outer catch wraps that NullReferenceException.
						Throw New ApplicationException("Cannot select by data type '" & _
							spThis.Value.GetType.ToString & "' on field [" & spThis.ParameterName.Substring(1) & "]")
				End Select

			Next spThis

			'Select the row matching the criteria
			adrResults = CType(dtTable.Select(Join(lstSelect.ToArray(), " AND ")), clsDbSupplierList.clsDrSupplierList())

			'Return the first row, or null
			If adrResults Is Nothing OrElse adrResults.Length = 0 Then Return Nothing
			' Only the first row Select returns is used, and any further matches are ignored. With
			' no parameters the filter is empty and every row qualifies.
			Return adrResults(0)

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.LookupDataRowFromTable: Error filtering data in table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Function

#End Region

#Region " LookupDataTableFromTable "

	''' <summary>
	''' Returns a strongly-typed DataTable from a strongly-typed DataTable
	''' based on a filter composed from the specified parameters.
	''' </summary>
	''' <param name="dtTable">DataTable to lookup data from</param>
	''' <param name="aspParams">Parameters to lookup based on</param>
	''' <remarks>All parameters and fields must exist in the target table.</remarks>
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtSupplierList, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplierList

		'Declarations
		Dim adrResults() As clsDrSupplierList		'Array of datarows to retrieve by lookup
		Dim drThis As clsDrSupplierList		'The current datarow being processed
		Dim dtResults As clsDtSupplierList		'Our resulting datatable
		Dim lstSelect As New List(Of String)		'String of where items to select
		Dim spThis As SqlParameter 'The current SqlParameter being processed

		' When nothing matches, an empty table is returned, never Nothing, unlike
		' LookupDataRowFromTable.
		Try

			'Create the resulting datatable
			dtResults = New clsDtSupplierList

			'Build the lookup string
			For Each spThis In aspParams
				' Substring(1) below drops the first character, so this check keeps the field name
				' intact.
				If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)

				Select Case True

					Case TypeOf spThis.Value Is String
						lstSelect.Add(spThis.ParameterName.Substring(1) & " = '" & CStr(spThis.Value).Replace("'", "''") & "'")

					Case TypeOf spThis.Value Is Boolean
						lstSelect.Add(spThis.ParameterName.Substring(1) & " = '" & CBool(spThis.Value) & "'")

					Case TypeOf spThis.Value Is DateTime
						lstSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spThis.ParameterName.Substring(1) & " = #{0}#", spThis.Value))

					Case IsNumeric(spThis.Value)
						lstSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spThis.ParameterName.Substring(1) & " = {0}", spThis.Value))

					Case Else
						Throw New ApplicationException("Cannot select by data type '" & _
							spThis.Value.GetType.ToString & "' on field [" & spThis.ParameterName.Substring(1) & "]")

				End Select

			Next spThis

			'Select the rows matching the criteria
			adrResults = CType(dtTable.Select(Join(lstSelect.ToArray(), " AND ")), clsDbSupplierList.clsDrSupplierList())

			'Validate
			If Not adrResults Is Nothing Then

				For Each drThis In adrResults
					' ImportRow copies each row's values and row state into dtResults, so edits to
					' the result do not touch rows in dtTable.
					dtResults.ImportRow(drThis)
				Next drThis

			End If

			'Return the results
			Return dtResults

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.LookupDataTableFromTable: Error filtering data in table ""SupplierList"": " + ex.Message, ex)
		End Try
	End Function

#End Region

	Partial Friend Class clsDtSupplierList
		Inherits TypedTableBase(Of clsDbSupplierList.clsDrSupplierList)

		''' <summary>
		''' There is one DataColumn per selected column: MinimumOrder, ID, ItemID, SupplierID, Cost,
		''' ReorderNumber, MasterPackQuantity, DBTimeStamp and TaxRate.
		''' </summary>
		Dim m_dcMinimumOrder As DataColumn
		Dim m_dcID As DataColumn
		Dim m_dcItemID As DataColumn
		Dim m_dcSupplierID As DataColumn
		Dim m_dcCost As DataColumn
		Dim m_dcReorderNumber As DataColumn
		Dim m_dcMasterPackQuantity As DataColumn
		Dim m_dcDBTimeStamp As DataColumn
		Dim m_dcTaxRate As DataColumn

		''' <summary>
		''' These are row events raised for changes and deletions on this table.
		''' </summary>
		Public Event SupplierListRowChanging As SupplierListRowChangeEventHandler
		Public Event SupplierListRowChanged As SupplierListRowChangeEventHandler
		Public Event SupplierListRowDeleting As SupplierListRowChangeEventHandler
		Public Event SupplierListRowDeleted As SupplierListRowChangeEventHandler

	End Class

End Class
