Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbBatch

#Region "Methods - Data retrieval"

	''' <summary>
	''' Rejects sort expressions that could carry additional SQL.
	''' </summary>
	''' <param name="strOrderBy">
	''' Sql string of column(s) and direction(s) to sort by.
	''' </param>
	''' <exception cref="System.ApplicationException"></exception>
	Private Shared Sub CheckOrderByExpression(ByVal strOrderBy As String)

		' A Nothing sort expression skips the inspection entirely.
		If strOrderBy Is Nothing Then
			Return
		End If

		' Only these four sequences are rejected. Everything else, such as "[OpeningTime] DESC,
		' [RegisterID]", is appended unchanged after ORDER BY. A failure here throws inside the
		' caller's Try and reaches the caller wrapped in a second ApplicationException.
		If strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") _
		 OrElse strOrderBy.Contains("/*") OrElse strOrderBy.Contains("'") Then
			Throw New ApplicationException( _
			 "Invalid sort expression: " & strOrderBy)
		End If

	End Sub

	''' <summary>
	''' Returns a strongly typed, disconnected and sorted DataTable containing data
	''' from the requested row(s).
	''' </summary>
	''' <param name="strOrderBy">
	''' Sql string of column(s) and direction(s) to sort by.
	''' </param>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <param name="aspParams">
	''' Collection of parameters and values that are matched against specific columns.
	''' </param>
	''' <returns>Strongly typed, disconnected and sorted DataTable<seealso cref="System.Data.DataTable"/> object</returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>Causes queries to be built dynamically (complicated and slow)</remarks>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDtBatch

		' Filters on each column named by a parameter and sorts by strOrderBy. String values are
		' matched with LIKE, all other values with "=".
		Dim colCriteria As List(Of String)

		Dim strSql As String

		Try
			colCriteria = New List(Of String)

			' Fill maps result columns to the typed table's columns by name. Renaming a column
			' here separates it from its typed column. Every method in this region repeats the
			' same list, so a column change has to be made in each one.
			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch]"

			' Build WHERE clause
			For Each prmValue As SqlParameter In aspParams

				' Each parameter name doubles as a column name, so it must start with "@". This
				' throw happens inside the Try, so the caller gets it wrapped in the outer
				' ApplicationException, with this text at the end of the message.
				If prmValue.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " _
					 & prmValue.ParameterName)
				End If

				' Is the value MATracking a string?
				If TypeOf prmValue.Value Is String Then
					' The column is the parameter name with its "@" removed. For example,
					' "@RegisterID" gives "[RegisterID] LIKE @RegisterID". String values use LIKE,
					' so "%" and "_" in the value act as wildcards: "12%" matches any value
					' starting with 12. Trim also removes any "@" at the end of the name.
					colCriteria.Add("[" & prmValue.ParameterName.Trim("@"c) _
					 & "] LIKE " + prmValue.ParameterName)
				Else
					' Not a string, so it must match exactly
					colCriteria.Add("[" & prmValue.ParameterName.Trim("@"c) _
					 & "] = " + prmValue.ParameterName)
				End If
			Next

			' Criteria are joined with AND, so a row must satisfy every parameter. With no
			' parameters there is no WHERE clause and every row in Batch is returned.
			If colCriteria.Count > 0 Then
				strSql += " WHERE " & Join(colCriteria.ToArray, " AND ")
			End If

			' The sort expression is inspected before it is appended. The WHERE clause is already
			' built at this point, but nothing has run yet.
			CheckOrderByExpression(strOrderBy)
			strSql += " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSql, scConnection)
				' Fifteen seconds, half the SqlCommand default of thirty. A query that runs longer
				' raises a SqlException, which the Catch below wraps.
				scmSelect.CommandTimeout = 15
				' These are the caller's own SqlParameter objects. After this call they stay
				' attached to this command's collection, and ADO.NET will not add a parameter that
				' already belongs to another collection. Callers must pass new SqlParameter
				' objects on every call.
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					' The result is assigned before Fill. If Fill throws, the Catch below rethrows
					' and the partly filled table is never returned.
					GetDataTableLikeSort = New clsDtBatch()
					' Fill opens the connection if it is closed and closes it again afterwards. An
					' open connection is left open. No matching rows gives an empty table, not an
					' error.
					sdaAdapter.Fill(GetDataTableLikeSort)
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			' Every other failure becomes an ApplicationException here, including the ones thrown
			' above for bad parameter names or sort expressions. The original is kept as
			' InnerException and its message is appended after "Batch": in the text.
			Throw New ApplicationException( _
			 "clsDbBatch.GetDataTable: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

	''' <summary>
	''' Retrieves a strongly typed DataTable containing
	''' all the requested row.
	''' </summary>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <param name="intBatchNumber">
	''' BatchNumber of the row to be fetched.
	''' </param>
	''' <returns>A strongly typed DataTable<seealso cref="System.Data.DataTable"/></returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>Caller must check for zero rows</remarks>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection _
	 , ByVal intBatchNumber As Integer _
	 ) As clsDtBatch

		' Returns the rows whose BatchNumber equals intBatchNumber, in no guaranteed order.
		Dim strSql As String

		Try

			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch] WHERE [BatchNumber] = @BatchNumber"

			Using scmSelect As New SqlCommand(strSql, scConnection)
				scmSelect.CommandTimeout = 15
				' AddWithValue sends the Integer as an int. No range check is made, so zero and
				' negative numbers are sent unchanged.
				scmSelect.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					GetDataTable = New clsDtBatch()
					sdaAdapter.Fill(GetDataTable)
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbBatch.GetDataTable: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

	''' <summary>
	''' Retrieves a strongly typed DataTable containing
	''' all the requested row.
	''' </summary>
	''' <param name="strOrderBy">
	''' Sql string of column(s) and direction(s) to sort by.
	''' </param>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <param name="intBatchNumber">
	''' BatchNumber of the row to be fetched.
	''' </param>
	''' <returns>A strongly typed DataTable<seealso cref="System.Data.DataTable"/></returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>Caller must check for zero rows</remarks>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal intBatchNumber As Integer _
	 ) As clsDtBatch

		' Same lookup as GetDataTable, with rows sorted by strOrderBy. The sort only matters when
		' more than one row shares the batch number.
		Dim strSql As String

		Try

			' In the single-batch versions the sort expression is checked before any SQL is built.
			CheckOrderByExpression(strOrderBy)

			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch]" _
			 & " WHERE [BatchNumber] = @BatchNumber" _
			 & " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					GetDataTableSort = New clsDtBatch()
					sdaAdapter.Fill(GetDataTableSort)
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbBatch.GetDataTable: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

	''' <summary>
	''' Retrieves a strongly typed DataSet containing
	''' all the requested row(s).
	''' </summary>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <returns>A strongly typed DataSet<seealso cref="System.Data.DataSet"/></returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>This method should be avoided if the number of rows returned could 
	''' be very large. If in doubt, use one of the overloads that include pagination
	''' parameters.</remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection _
	 ) As clsDsBatch

		' No WHERE clause, so every Batch row is loaded into memory in one Fill.
		Dim strSql As String

		Try

			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch]"

			Using scmSelect As New SqlCommand(strSql, scConnection)
				scmSelect.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					GetDataSet = New clsDsBatch
					' Rows go into the DataSet table named "Batch". Fill looks the table up by
					' this name, so a different name would add a separate table rather than fill
					' the typed one.
					sdaAdapter.Fill(GetDataSet, "Batch")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbBatch.GetDataSet: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

	''' <summary>
	''' Retrieves a strongly typed DataSet containing
	''' all the requested row(s).
	''' </summary>
	''' <param name="strOrderBy">
	''' Sql string of column(s) and direction(s) to sort by.
	''' </param>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <returns>A strongly typed DataSet<seealso cref="System.Data.DataSet"/></returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>This method should be avoided if the number of rows returned could 
	''' be very large. If in doubt, use one of the overloads that include pagination
	''' parameters.</remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection _
	 ) As clsDsBatch

		' Every Batch row, sorted by strOrderBy.
		Dim strSql As String

		Try

			CheckOrderByExpression(strOrderBy)

			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch]" _
			 & " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSql, scConnection)
				scmSelect.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					GetDataSetSort = New clsDsBatch
					sdaAdapter.Fill(GetDataSetSort, "Batch")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbBatch.GetDataSet: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

	''' <summary>
	''' Retrieves a strongly typed DataSet containing
	''' all the requested row(s).
	''' </summary>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <param name="aspParams">
	''' Collection of parameters and values that are matched against specific columns.
	''' </param>
	''' <returns>A strongly typed DataSet<seealso cref="System.Data.DataSet"/></returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>Columns defaulted to "=" might better be defaulted to "LIKE"
	''' when searching for rows. Also, causes queries to be built dynamically (complicated and slow)</remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsBatch

		' Exact-match search. Each parameter adds "column = value" and all of them must hold.
		Dim colCriteria As List(Of String)

		Dim strSql As String

		Try
			colCriteria = New List(Of String)

			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch]"

			' Build WHERE clause
			For Each prmValue As SqlParameter In aspParams

				If prmValue.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " _
					 & prmValue.ParameterName)
				End If

				' Every value is compared with "=", strings included, so a "%" in a string is
				' matched literally and is not a wildcard. For example, "@StoreID" with value 3
				' gives "[StoreID] = @StoreID".
				colCriteria.Add("[" & prmValue.ParameterName.Trim("@"c) _
				 & "] = " + prmValue.ParameterName)
			Next

			If colCriteria.Count > 0 Then
				strSql += " WHERE " & Join(colCriteria.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					GetDataSet = New clsDsBatch
					sdaAdapter.Fill(GetDataSet, "Batch")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbBatch.GetDataSet: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

	''' <summary>
	''' Retrieves a strongly typed DataSet containing
	''' all the requested row(s).
	''' </summary>
	''' <param name="strOrderBy">
	''' Sql string of column(s) and direction(s) to sort by.
	''' </param>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <param name="aspParams">
	''' Collection of parameters and values that are matched against specific columns.
	''' </param>
	''' <returns>A strongly typed DataSet<seealso cref="System.Data.DataSet"/></returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>Columns defaulted to "=" might better be defaulted to "LIKE"
	''' when searching for rows. Also, causes queries to be built dynamically (complicated and slow)</remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsBatch

		' Exact-match search as in GetDataSet, with rows sorted by strOrderBy.
		Dim colCriteria As List(Of String)

		Dim strSql As String

		Try
			colCriteria = New List(Of String)

			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch]"

			' Build WHERE clause
			For Each prmValue As SqlParameter In aspParams

				If prmValue.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " _
					 & prmValue.ParameterName)
				End If

				colCriteria.Add("[" & prmValue.ParameterName.Trim("@"c) _
				 & "] = " + prmValue.ParameterName)
			Next

			If colCriteria.Count > 0 Then
				strSql += " WHERE " & Join(colCriteria.ToArray, " AND ")
			End If

			' The ORDER BY is appended after the WHERE clause, as SQL requires. Appending it
			' before would produce an invalid statement.
			CheckOrderByExpression(strOrderBy)
			strSql += " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					GetDataSetSort = New clsDsBatch
					sdaAdapter.Fill(GetDataSetSort, "Batch")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbBatch.GetDataSet: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

	''' <summary>
	''' Retrieves a strongly typed DataSet containing
	''' all the requested row(s).
	''' </summary>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <param name="aspParams">
	''' Collection of parameters and values that are matched against specific columns.
	''' </param>
	''' <returns>A strongly typed DataSet<seealso cref="System.Data.DataSet"/></returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>Causes queries to be built dynamically (complicated and slow)</remarks>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsBatch

		' Search where string values are matched with LIKE and all other values with "=".
		Dim colCriteria As List(Of String)

		Dim strSql As String

		Try
			colCriteria = New List(Of String)

			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch]"

			' Build WHERE clause
			For Each prmValue As SqlParameter In aspParams

				If prmValue.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " _
					 & prmValue.ParameterName)
				End If

				' Is the value MATracking a string?
				If TypeOf prmValue.Value Is String Then
					' For example, "@Status" with a string value gives "[Status] LIKE @Status", so
					' any "%" in the value widens the match.
					colCriteria.Add("[" & prmValue.ParameterName.Trim("@"c) _
					 & "] LIKE " + prmValue.ParameterName)
				Else
					' Not a string, so it must match exactly
					colCriteria.Add("[" & prmValue.ParameterName.Trim("@"c) _
					 & "] = " + prmValue.ParameterName)
				End If
			Next

			If colCriteria.Count > 0 Then
				strSql += " WHERE " & Join(colCriteria.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					GetDataSetLike = New clsDsBatch
					sdaAdapter.Fill(GetDataSetLike, "Batch")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbBatch.GetDataSet: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

	''' <summary>
	''' Retrieves a strongly typed DataSet containing
	''' all the requested row(s).
	''' </summary>
	''' <param name="strOrderBy">
	''' Sql string of column(s) and direction(s) to sort by.
	''' </param>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <param name="aspParams">
	''' Collection of parameters and values that are matched against specific columns.
	''' </param>
	''' <returns>A strongly typed DataSet<seealso cref="System.Data.DataSet"/></returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>Causes queries to be built dynamically (complicated and slow)</remarks>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsBatch

		' LIKE search as in GetDataSetLike, with rows sorted by strOrderBy.
		Dim colCriteria As List(Of String)

		Dim strSql As String

		Try
			colCriteria = New List(Of String)

			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch]"

			' Build WHERE clause
			For Each prmValue As SqlParameter In aspParams

				If prmValue.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " _
					 & prmValue.ParameterName)
				End If

				' Is the value MATracking a string?
				If TypeOf prmValue.Value Is String Then
					colCriteria.Add("[" & prmValue.ParameterName.Trim("@"c) _
					 & "] LIKE " + prmValue.ParameterName)
				Else
					' Not a string, so it must match exactly
					colCriteria.Add("[" & prmValue.ParameterName.Trim("@"c) _
					 & "] = " + prmValue.ParameterName)
				End If
			Next

			If colCriteria.Count > 0 Then
				strSql += " WHERE " & Join(colCriteria.ToArray, " AND ")
			End If

			CheckOrderByExpression(strOrderBy)
			strSql += " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					GetDataSetLikeSort = New clsDsBatch
					sdaAdapter.Fill(GetDataSetLikeSort, "Batch")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbBatch.GetDataSet: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

	''' <summary>
	''' Retrieves a strongly typed DataSet containing
	''' all the requested row.
	''' </summary>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <param name="intBatchNumber">
	''' BatchNumber of the row to be fetched.
	''' </param>
	''' <returns>A strongly typed DataSet<seealso cref="System.Data.DataSet"/></returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>Caller must check for zero rows</remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection _
	 , ByVal intBatchNumber As Integer _
	 ) As clsDsBatch

		' DataSet form of GetDataTable: only rows with this BatchNumber are returned.
		Dim strSql As String

		Try

			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch] WHERE [BatchNumber] = @BatchNumber"

			Using scmSelect As New SqlCommand(strSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					GetDataSet = New clsDsBatch
					sdaAdapter.Fill(GetDataSet, "Batch")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbBatch.GetDataSet: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

	''' <summary>
	''' Retrieves a strongly typed DataSet containing
	''' all the requested row.
	''' </summary>
	''' <param name="strOrderBy">
	''' Sql string of column(s) and direction(s) to sort by.
	''' </param>
	''' <param name="scConnection">
	''' A connection to the database from which to retrieve the data.<seealso cref="SqlConnection"/>
	''' </param>
	''' <param name="intBatchNumber">
	''' BatchNumber of the row to be fetched.
	''' </param>
	''' <returns>A strongly typed DataSet<seealso cref="System.Data.DataSet"/></returns>
	''' <exception cref="System.Threading.ThreadAbortException"></exception>
	''' <exception cref="System.ApplicationException"></exception>
	''' <remarks>Caller must check for zero rows</remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal intBatchNumber As Integer _
	 ) As clsDsBatch

		' DataSet form of GetDataTableSort.
		Dim strSql As String

		Try

			' The check throws before the command is created, so a rejected expression never
			' reaches the server.
			CheckOrderByExpression(strOrderBy)

			strSql = "SELECT" _
			 & " [CustomerDepositMade]" _
			 & ", [CustomerDepositRedeemed]" _
			 & ", [LastUpdated]" _
			 & ", [StoreID]" _
			 & ", [BatchNumber]" _
			 & ", [Status]" _
			 & ", [RegisterID]" _
			 & ", [OpeningTime]" _
			 & ", [ClosingTime]" _
			 & ", [OpeningTotal]" _
			 & ", [ClosingTotal]" _
			 & ", [Sales]" _
			 & ", [Returns]" _
			 & ", [Tax]" _
			 & ", [SalesPlusTax]" _
			 & ", [Commission]" _
			 & ", [PaidOut]" _
			 & ", [Dropped]" _
			 & ", [PaidOnAccount]" _
			 & ", [PaidToAccount]" _
			 & ", [CustomerCount]" _
			 & ", [NoSalesCount]" _
			 & ", [AbortedTransCount]" _
			 & ", [TotalTendered]" _
			 & ", [TotalChange]" _
			 & ", [Discounts]" _
			 & ", [CostOfGoods]" _
			 & ", [LayawayPaid]" _
			 & ", [LayawayClosed]" _
			 & ", [Shipping]" _
			 & ", [DBTimeStamp]" _
			 & ", [TenderRoundingError]" _
			 & ", [DebitSurcharge]" _
			 & ", [CashBackSurcharge]" _
			 & ", [Vouchers]" _
			 & " FROM [Batch]" _
			 & " WHERE [BatchNumber] = @BatchNumber" _
			 & " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

				Using sdaAdapter As New SqlDataAdapter(scmSelect)
					GetDataSetSort = New clsDsBatch
					' Rows are added to the new typed DataSet's "Batch" table. The DataSet is
					' created fresh on each call, so earlier results are never merged in.
					sdaAdapter.Fill(GetDataSetSort, "Batch")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException

			' Keep this exception from being handled by the 
			' following catch block (Not a real error)

			Throw

		Catch ex As Exception

			Throw New ApplicationException( _
			 "clsDbBatch.GetDataSet: Error retrieving data from table ""Batch""" _
			 & ": " & ex.Message _
			 , ex _
			 )

		End Try

	End Function

#End Region

End Class
