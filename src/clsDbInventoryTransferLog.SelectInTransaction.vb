' Reads rows from the InventoryTransferLog table, always selecting the same fifteen columns, on a
' connection and transaction the caller supplies. Every method follows the same path: build the
' SQL text, bind it to a SqlCommand with a 15-second timeout, and let a SqlDataAdapter fill a new
' typed DataTable (clsDtInventoryTransferLog) or typed DataSet (clsDsInventoryTransferLog). The
' ParamArray overloads turn each SqlParameter's name into a column filter and AND the filters
' together. The Like variants use LIKE for string values, and the Sort variants append the
' caller's ORDER BY text. Any failure except a thread abort comes back as an ApplicationException
' that wraps the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbInventoryTransferLog

#Region "Public Methods"
	''' <summary>
	''' Returns the rows that match every supplied parameter by equality. With no parameters there
	''' is no WHERE clause, so the whole table is returned.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryTransferLog
		Try
			' Holds one condition per parameter; these are later joined with " AND ", so all of
			' them must hold for a row to be returned.
			Dim aWhere As New List(Of String)
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

			' The parameter name does two jobs: it is the placeholder in the SQL, and with its '@'
			' stripped it is the column name. A parameter named "@StoreID" therefore filters the
			' [StoreID] column, and a name that matches no column fails on the server.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					' This throw sits inside the Try, so the general Catch below wraps it in a
					' second ApplicationException that carries the table-level message prefix.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim("@"c) strips '@' characters from both ends of the name. For example,
				' "@ItemID" produces the condition "[ItemID] = @ItemID".
				aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSQL As String = lcSQL
			' With @ItemID and @StoreID passed, the text ends in " WHERE [ItemID] = @ItemID AND
			' [StoreID] = @StoreID".
			If (aWhere.Count > 0) Then
				strSQL = strSQL & " WHERE " & Join(aWhere.ToArray(), " AND ")
			End If

			' The command is enlisted in stTransaction, so the read sees that transaction's
			' uncommitted work. The transaction has to belong to scConnection.
			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				' The timeout is in seconds; a query that runs longer raises an error, which the
				' Catch below wraps.
				scCommand.CommandTimeout = 15

				' The caller's own SqlParameter objects are attached, so their values fill the
				' placeholders built above.
				scCommand.Parameters.AddRange(aspParams)

				' Fill runs the SELECT and loads each result row into the typed table. A query
				' that matches nothing yields an empty table rather than Nothing.
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataTable
					Dim oDt As New clsDtInventoryTransferLog
					' Fill DataTable
					sdaAdapter.Fill(oDt)
					' Returning from inside both Using blocks disposes the adapter and the
					' command, but the filled table is independent of them and stays usable.
					Return oDt
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' A ThreadAbortException passes through unchanged instead of being wrapped like the
			' other errors.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, and its message is appended to the
			' prefix.
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Works like the equality filter above, then orders the result by strOrderBy.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryTransferLog
		Try
			Dim aWhere As New List(Of String)
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSQL As String = lcSQL
			If (aWhere.Count > 0) Then
				strSQL = strSQL & " WHERE " & Join(aWhere.ToArray(), " AND ")
			End If
			' strOrderBy is concatenated into the SQL text as written, after any WHERE clause. It
			' must therefore be a valid ORDER BY list such as "[DateTransferred] DESC", not a
			' parameter.
			strSQL = strSQL & " ORDER BY " & strOrderBy

			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataTable
					Dim oDt As New clsDtInventoryTransferLog
					' Fill DataTable
					sdaAdapter.Fill(oDt)
					Return oDt
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Works like the equality overload, except that parameters holding strings are matched by
	''' pattern.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryTransferLog
		Try
			Dim aWhere As New List(Of String)
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only a value whose runtime type is String selects LIKE. Nothing and DBNull.Value
				' are not strings, so they get "=", and under the default ANSI_NULLS setting "=
				' NULL" matches no rows.
				If TypeOf spParam.Value Is String Then
					' LIKE adds no wildcards of its own; the caller puts '%' or '_' into the
					' value. For example, "B12%" on @BatchNumber matches batch numbers that start
					' with "B12".
					aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSQL As String = lcSQL
			If (aWhere.Count > 0) Then
				strSQL = strSQL & " WHERE " & Join(aWhere.ToArray(), " AND ")
			End If

			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataTable
					Dim oDt As New clsDtInventoryTransferLog
					' Fill DataTable
					sdaAdapter.Fill(oDt)
					Return oDt
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Combines the pattern filter of GetDataTableLike with the ordering of GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryTransferLog
		Try
			Dim aWhere As New List(Of String)
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSQL As String = lcSQL
			If (aWhere.Count > 0) Then
				strSQL = strSQL & " WHERE " & Join(aWhere.ToArray(), " AND ")
			End If
			' The ORDER BY goes after the mixed LIKE/= conditions, so sorting applies only to the
			' rows that passed the filter.
			strSQL = strSQL & " ORDER BY " & strOrderBy

			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataTable
					Dim oDt As New clsDtInventoryTransferLog
					' Fill DataTable
					sdaAdapter.Fill(oDt)
					Return oDt
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Looks up rows by [ID]. An ID that matches no row returns an empty table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtInventoryTransferLog
		Try
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(lcSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataTable
					Dim oDt As New clsDtInventoryTransferLog
					' Fill DataTable
					sdaAdapter.Fill(oDt)
					Return oDt
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same lookup by [ID], with the caller's ORDER BY text applied to the matching rows.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtInventoryTransferLog
		Try
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] WHERE [ID] = @ID"

			' The ORDER BY is appended to the constant, so it follows "WHERE [ID] = @ID" in the
			' final statement.
			Using scCommand As New SqlCommand(lcSQL & " ORDER BY " & strOrderBy, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataTable
					Dim oDt As New clsDtInventoryTransferLog
					' Fill DataTable
					sdaAdapter.Fill(oDt)
					Return oDt
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns every row of the table in a typed DataSet instead of a typed DataTable.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsInventoryTransferLog
		Try
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

			Using scCommand As New SqlCommand(lcSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				' Fill with a source table name places the rows in the DataSet table named
				' "InventoryTransferLog", or creates a table with that name if the DataSet has
				' none.
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataSet
					Dim osDs As New clsDsInventoryTransferLog
					' Fill DataSet
					sdaAdapter.Fill(osDs, "InventoryTransferLog")
					Return osDs
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns all rows in a typed DataSet, ordered by the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsInventoryTransferLog
		Try
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

			' No WHERE clause is built here, so the ORDER BY goes straight after the FROM.
			Using scCommand As New SqlCommand(lcSQL & " ORDER BY " & strOrderBy, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataSet
					Dim osDs As New clsDsInventoryTransferLog
					' Fill DataSet
					sdaAdapter.Fill(osDs, "InventoryTransferLog")
					Return osDs
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' The DataSet counterpart of the ParamArray GetDataTable. It builds the same equality
	''' conditions, and passing no parameters returns all rows, just like the parameterless
	''' overload.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog
		Try
			Dim aWhere As New List(Of String)
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Each name becomes an "=" condition on the matching column, exactly as in
				' GetDataTable.
				aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSQL As String = lcSQL
			If (aWhere.Count > 0) Then
				strSQL = strSQL & " WHERE " & Join(aWhere.ToArray(), " AND ")
			End If

			' Same command setup as the DataTable methods: the same connection and transaction,
			' and the same 15-second timeout.
			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataSet
					Dim osDs As New clsDsInventoryTransferLog
					' Fill DataSet
					sdaAdapter.Fill(osDs, "InventoryTransferLog")
					Return osDs
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Equality filter plus ORDER BY, with the result loaded into a typed DataSet.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog
		Try
			Dim aWhere As New List(Of String)
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSQL As String = lcSQL
			If (aWhere.Count > 0) Then
				strSQL = strSQL & " WHERE " & Join(aWhere.ToArray(), " AND ")
			End If
			' As in the other Sort methods, the ordering text follows the WHERE clause, or the
			' FROM when no parameters were given.
			strSQL = strSQL & " ORDER BY " & strOrderBy

			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataSet
					Dim osDs As New clsDsInventoryTransferLog
					' Fill DataSet
					sdaAdapter.Fill(osDs, "InventoryTransferLog")
					Return osDs
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Pattern-filter variant that returns a typed DataSet, choosing LIKE or "=" per parameter by
	''' the type of its value.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog
		Try
			Dim aWhere As New List(Of String)
			Const lcSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID]," & _
			 " [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost]," & _
			 " [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' This string test decides the operator separately for each parameter, so one call
				' can mix LIKE on text columns with "=" on numeric columns.
				If TypeOf spParam.Value Is String Then
					aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSQL As String = lcSQL
			If (aWhere.Count > 0) Then
				strSQL = strSQL & " WHERE " & Join(aWhere.ToArray(), " AND ")
			End If

			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Create Instance of Typed DataSet
					Dim osDs As New clsDsInventoryTransferLog
					' Fill DataSet
					sdaAdapter.Fill(osDs, "InventoryTransferLog")
					Return osDs
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' As in every method here, a failure is rethrown as an ApplicationException whose
			' message names the table, with the cause kept as InnerException.
			Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
		End Try
	End Function

#End Region ' Public Methods


End Class
