' Reads rows of the TransactionEntry table into typed containers, returning either a
' clsDtTransactionEntry table or a clsDsTransactionEntry data set. Every method follows the same
' path: it builds a SELECT of the same fixed 25-column list, optionally adds a WHERE clause built
' from the caller's SqlParameter names or an ID, and optionally appends the caller's ORDER BY
' text. It then opens a connection from Settings.RmsConnectionString, runs the command with a
' 15-second timeout and fills the result through a SqlDataAdapter. The methods share no state;
' each call opens and disposes its own connection, command and adapter. Any failure other than a
' thread abort reaches the caller as an ApplicationException that carries the original exception
' as its inner exception.
Option Explicit On
Option Strict On

Imports System.data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbTransactionEntry

	Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtTransactionEntry
		Try
			' Collects one condition per parameter; they are joined with AND below, so a row must
			' satisfy all of them.
			Dim alsParamList As New List(Of String)
			For Each spNext As SqlParameter In aspParams
				' The leading '@' is required because the same name serves both as the placeholder
				' in the SQL text and, with the '@' removed, as the column name.
				If Not spNext.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				If TypeOf spNext.Value Is String Then
					' Trim strips '@' from both ends of the name. Example: parameters @StoreID = 3
					' and @Comment = "Gift%" give WHERE [StoreID] = @StoreID AND [Comment] LIKE
					' @Comment, which selects store 3 rows whose comment starts with Gift.
					alsParamList.Add("[" & spNext.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spNext.ParameterName)
				Else
					' Non-string values, including DBNull.Value, take the equality branch.
					alsParamList.Add("[" & spNext.ParameterName.Trim(New Char() {"@"c}) & "] = " & spNext.ParameterName)
				End If
			Next
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
			' With no parameters the list is empty and no WHERE is added, so every row of the
			' table is returned.
			If alsParamList.Count > 0 Then
				strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
			End If
			' strOrderBy is inserted into the SQL text as given, so it must be a valid ORDER BY
			' list such as "[TransactionTime] DESC". An empty string leaves a bare ORDER BY, which
			' the server rejects; that failure surfaces as the ApplicationException below.
			strSql &= " ORDER BY " & strOrderBy

			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			' The Using blocks dispose the connection, command and adapter even when opening or
			' filling throws.
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					' CommandTimeout is in seconds; a query that runs longer than 15 seconds fails
					' and is reported through the ApplicationException.
					cmDb.CommandTimeout = 15
					' The values travel as real command parameters; only their names were written
					' into the SQL text above.
					cmDb.Parameters.AddRange(aspParams)
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataTableLikeSort = New clsDtTransactionEntry()
						' Fill runs the query on the already open connection and adds the rows to
						' the new table. Assigning to the function name makes that table the
						' return value.
						daDb.Fill(GetDataTableLikeSort)
					End Using
				End Using
				' Closes the connection explicitly before the end of the Using block; disposal at
				' End Using also closes it.
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged rather than wrapped. This handler has to come
			' before the general one, which would otherwise catch it.
			Throw
		Catch ex As Exception
			' Wraps every other failure and keeps the original exception as InnerException, so the
			' caller can still inspect the underlying SqlException.
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

#Region " Convenience functions that return DataTables "

	''' <summary>
	''' Returns a table with the rows whose [ID] equals intID; the table is empty when no row
	''' matches.
	''' </summary>
	Friend Shared Overloads Function GetDataTable(ByVal intID As Int32) As clsDtTransactionEntry
		Try
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry] WHERE [ID] = @ID"
			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					cmDb.CommandTimeout = 15
					' AddWithValue infers the parameter type from the Int32 argument.
					cmDb.Parameters.AddWithValue("@ID", intID)
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataTable = New clsDtTransactionEntry()
						daDb.Fill(GetDataTable)
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same lookup by ID as GetDataTable, with strOrderBy appended after the WHERE clause.
	''' </summary>
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDtTransactionEntry
		Try
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddWithValue("@ID", intID)
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataTableSort = New clsDtTransactionEntry()
						daDb.Fill(GetDataTableSort)
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

#End Region
#Region " Convenience functions that return DataSets "

	''' <summary>
	''' Returns a data set holding every row of TransactionEntry, unfiltered and unsorted.
	''' </summary>
	Friend Shared Overloads Function GetDataSet() As clsDsTransactionEntry
		Try
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					cmDb.CommandTimeout = 15
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataSet = New clsDsTransactionEntry
						' Passing the table name makes Fill load the rows into the
						' TransactionEntry table of the typed data set instead of a default-named
						' table.
						daDb.Fill(GetDataSet, "TransactionEntry")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns every row, ordered by the caller's ORDER BY text, which is inserted verbatim just as
	''' in GetDataTableLikeSort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTransactionEntry
		Try
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry] ORDER BY " & strOrderBy
			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					cmDb.CommandTimeout = 15
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataSetSort = New clsDsTransactionEntry
						daDb.Fill(GetDataSetSort, "TransactionEntry")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns rows where every parameter's column equals its value. Unlike the Like variants,
	''' string values are also compared with =, so % or _ in them is matched literally.
	''' </summary>
	Friend Shared Overloads Function GetDataSet(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTransactionEntry
		Try
			Dim alsParamList As New List(Of String)
			For Each spNext As SqlParameter In aspParams
				If Not spNext.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				' Example: @ItemID = 42 produces the condition [ItemID] = @ItemID.
				alsParamList.Add("[" & spNext.ParameterName.Trim(New Char() {"@"c}) & "] = " & spNext.ParameterName)
			Next
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
			If alsParamList.Count > 0 Then
				strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
			End If

			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					cmDb.CommandTimeout = 15
					' AddRange attaches the caller's own parameter objects to this command.
					cmDb.Parameters.AddRange(aspParams)
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataSet = New clsDsTransactionEntry
						daDb.Fill(GetDataSet, "TransactionEntry")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Combines the equality filter of the ParamArray GetDataSet with an ORDER BY. With no
	''' parameters it builds the same query as GetDataSetSort(strOrderBy).
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTransactionEntry
		Try
			Dim alsParamList As New List(Of String)
			For Each spNext As SqlParameter In aspParams
				If Not spNext.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				alsParamList.Add("[" & spNext.ParameterName.Trim(New Char() {"@"c}) & "] = " & spNext.ParameterName)
			Next
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
			If alsParamList.Count > 0 Then
				strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
			End If
			' ORDER BY is appended after any WHERE clause, which is the order SQL requires.
			strSql &= " ORDER BY " & strOrderBy

			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataSetSort = New clsDsTransactionEntry
						daDb.Fill(GetDataSetSort, "TransactionEntry")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Data set counterpart of GetDataTableLikeSort without sorting: string values use LIKE, and
	''' all others use =.
	''' </summary>
	Friend Shared Overloads Function GetDataSetLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTransactionEntry
		Try
			Dim alsParamList As New List(Of String)
			For Each spNext As SqlParameter In aspParams
				If Not spNext.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				' The choice rests on the runtime type of Value, so a parameter whose Value is
				' still Nothing or DBNull gets = instead of LIKE.
				If TypeOf spNext.Value Is String Then
					alsParamList.Add("[" & spNext.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spNext.ParameterName)
				Else
					alsParamList.Add("[" & spNext.ParameterName.Trim(New Char() {"@"c}) & "] = " & spNext.ParameterName)
				End If
			Next
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
			If alsParamList.Count > 0 Then
				strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
			End If

			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataSetLike = New clsDsTransactionEntry
						daDb.Fill(GetDataSetLike, "TransactionEntry")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same filter as GetDataSetLike with strOrderBy appended; it returns the data set form of
	''' GetDataTableLikeSort.
	''' </summary>
	Friend Shared Overloads Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsTransactionEntry
		Try
			Dim alsParamList As New List(Of String)
			For Each spNext As SqlParameter In aspParams
				If Not spNext.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
				If TypeOf spNext.Value Is String Then
					alsParamList.Add("[" & spNext.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spNext.ParameterName)
				Else
					alsParamList.Add("[" & spNext.ParameterName.Trim(New Char() {"@"c}) & "] = " & spNext.ParameterName)
				End If
			Next
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
			If alsParamList.Count > 0 Then
				strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
			End If
			' With no parameters this yields the whole table sorted, as GetDataSetSort(strOrderBy)
			' does.
			strSql &= " ORDER BY " & strOrderBy

			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataSetLikeSort = New clsDsTransactionEntry
						daDb.Fill(GetDataSetLikeSort, "TransactionEntry")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

#Region " Convenience functions that return typed DataSets "

	''' <summary>
	''' Data set form of GetDataTable(intID): it loads the rows with a matching [ID] into the
	''' TransactionEntry table.
	''' </summary>
	Friend Shared Overloads Function GetDataSet(ByVal intID As Int32) As clsDsTransactionEntry
		Try
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry] WHERE [ID] = @ID"
			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddWithValue("@ID", intID)
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataSet = New clsDsTransactionEntry
						' The data set's TransactionEntry table stays empty when no row has this
						' ID; no exception is raised for a missing row.
						daDb.Fill(GetDataSet, "TransactionEntry")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Data set form of GetDataTableSort: an ID lookup followed by the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsTransactionEntry
		Try
			' Example: strOrderBy "[TransactionTime]" with intID 7 ends the query with WHERE [ID]
			' = @ID ORDER BY [TransactionTime], with @ID bound to 7 below.
			Dim strSql As String = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Dim cnDb As New SqlConnection(Settings.RmsConnectionString)
			Using (cnDb)
				cnDb.Open()
				Dim cmDb As New SqlCommand(strSql, cnDb)
				Using (cmDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddWithValue("@ID", intID)
					Dim daDb As New SqlDataAdapter(cmDb)
					Using (daDb)
						GetDataSetSort = New clsDsTransactionEntry
						daDb.Fill(GetDataSetSort, "TransactionEntry")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
		End Try
	End Function

#End Region
#End Region

End Class
