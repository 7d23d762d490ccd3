' Reads rows of the TransactionHold table into the typed table clsDtTransactionHold or its row
' type clsDrTransactionHold. Every method follows the same path. It builds a SELECT with a fixed
' column list, optionally adds a WHERE built from the caller's SqlParameter names and an ORDER BY
' text, and opens a new connection from the settings connection string. It then fills a fresh
' table through a SqlDataAdapter and closes the connection. No state is kept between calls, and
' other failures except thread aborts come back as ApplicationException wrapping the original
' error.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold
	''' <summary>
	''' Returns the first matching row, or Nothing when none match. Each parameter name without its
	''' '@' is taken as a column name. String values are matched with LIKE, so '%' and '_' in the
	''' value act as wildcards, and other values use '='. With no parameters there is no WHERE
	''' clause, and the first row the server yields for the whole table is returned.
	''' </summary>
	Friend Shared Function GetDataRowLike(ParamArray aspParams As SqlParameter()) As clsDrTransactionHold
		' Declared outside Try so the Return after End Try can read it.
		Dim drFound As clsDrTransactionHold = Nothing
		Try

			' Build SQL SELECT statement.
			Dim aryWhereParams As New List(Of String)
			' This column list is repeated in every method of this file and must match the columns
			' clsDtTransactionHold defines, so a schema change means editing each copy.
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment]" & _
			 ", [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable]" & _
			 ", [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious]" & _
			 ", [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			 ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID]" & _
			 ", [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
			 ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			 ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			 " FROM [TransactionHold]"
			' Each parameter adds one condition, and the conditions are joined with AND. For
			' example, @StoreID = 3 and @Comment = "lay%" give "WHERE [StoreID] = @StoreID AND
			' [Comment] LIKE @Comment".
			For Each prmFind As SqlParameter In aspParams
				' The name is pasted into the SQL text both as the column name and as the
				' placeholder. It must begin with '@', and the rest must be a real column, or the
				' query fails when run.
				If Not prmFind.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFind.ParameterName)
				' The test is on the runtime type of Value, so a DBNull or numeric value takes the
				' '=' branch even for a text column.
				If TypeOf prmFind.Value Is String Then
					' Trim removes '@' from both ends, so "@ID" becomes "[ID]".
					aryWhereParams.Add("[" & prmFind.ParameterName.Trim("@"c) & "] LIKE " & prmFind.ParameterName)
				Else
					aryWhereParams.Add("[" & prmFind.ParameterName.Trim("@"c) & "] = " & prmFind.ParameterName)
				End If
			Next
			If aryWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhereParams.ToArray, " AND ")
			End If

			' Populate a new "clsDtTransactionHold" object using a SELECT query.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				' The connection is opened before the command is built and stays open through
				' Fill.
				cnSQL.Open()
				Using cmSQL As New SqlCommand(strSQL, cnSQL)
					' Timeout is in seconds; a slower query raises an exception that the general
					' catch below wraps.
					cmSQL.CommandTimeout = 15

					' Append params to SQL SELECT statement.
					cmSQL.Parameters.AddRange(aspParams)

					' The caller's SqlParameter objects were just added to this command's
					' collection. A SqlParameter already held by another command's collection
					' cannot be added again, so each call needs fresh parameter instances.
					Using daSQL As New SqlDataAdapter(cmSQL)
						Using dt As New clsDtTransactionHold
							' Fill finds the connection already open and leaves it open for the
							' explicit Close below.
							daSQL.Fill(dt)
							' The cast relies on clsDtTransactionHold creating its rows as
							' clsDrTransactionHold. Only the first row is kept, even when several
							' match.
							If dt.Rows.Count > 0 Then drFound = CType(dt.Rows(0), clsDrTransactionHold)
						End Using
					End Using
				End Using
				cnSQL.Close()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Rethrow ThreadAbortException.
			Throw

		Catch ex As Exception
			' The ThreadAbortException catch comes first so an abort passes through unwrapped.
			' Every other error becomes an ApplicationException with the original as
			' InnerException and its message appended.
			Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
		' Stays Nothing when no row matched, so callers must test for Nothing before using the
		' result.
		Return drFound
	End Function
	Friend Shared Function GetDataRow(ByVal intID As System.Int32) As clsDrTransactionHold
		Dim drFound As clsDrTransactionHold = Nothing
		Try

			' Build SQL SELECT statement.
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment]" & _
			 ", [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable]" & _
			 ", [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious]" & _
			 ", [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			 ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID]" & _
			 ", [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
			 ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			 ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			 " FROM [TransactionHold]" & _
			 " WHERE [ID] = @ID"

			' Populate a new "clsDtTransactionHold" object using a SELECT query.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnSQL.Open()
				Using cmSQL As New SqlCommand(strSQL, cnSQL)
					cmSQL.CommandTimeout = 15

					' Append params to SQL SELECT statement.
					cmSQL.Parameters.AddWithValue("@ID", intID)

					Using daSQL As New SqlDataAdapter(cmSQL)
						Using dt As New clsDtTransactionHold
							daSQL.Fill(dt)
							' Same first-row cast as in GetDataRowLike; a missing ID leaves
							' drFound as Nothing.
							If dt.Rows.Count > 0 Then drFound = CType(dt.Rows(0), clsDrTransactionHold)
						End Using
					End Using
				End Using
				cnSQL.Close()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Rethrow ThreadAbortException.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
		Return drFound
	End Function

	''' <summary>
	''' Returns every row of TransactionHold, unfiltered and in no guaranteed order. A call with no
	''' arguments binds to this overload rather than the ParamArray one.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtTransactionHold
		Try

			' Build SQL SELECT statement.
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment]" & _
			 ", [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable]" & _
			 ", [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious]" & _
			 ", [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			 ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID]" & _
			 ", [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
			 ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			 ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			 " FROM [TransactionHold]"

			' Populate a new "clsDtTransactionHold" object using a SELECT query.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				' Each call opens its own connection, and nothing is kept in fields here, so
				' separate calls share no state.
				cnSQL.Open()
				Using cmSQL As New SqlCommand(strSQL, cnSQL)
					cmSQL.CommandTimeout = 15

					Using daSQL As New SqlDataAdapter(cmSQL)
						' Assigning the function name sets the return value. If Fill throws, the
						' catch rethrows, so no partly filled table reaches the caller.
						GetDataTable = New clsDtTransactionHold
						daSQL.Fill(GetDataTable)
					End Using
				End Using
				cnSQL.Close()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Rethrow ThreadAbortException.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Returns all rows ordered by strOrderBy, which is appended verbatim after ORDER BY. It must
	''' be valid SQL ordering text such as "[TransactionTime] DESC". An empty string leaves a bare
	''' ORDER BY, and the query fails with a wrapped error.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTransactionHold
		Try

			' Build SQL SELECT statement.
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment]" & _
			 ", [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable]" & _
			 ", [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious]" & _
			 ", [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			 ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID]" & _
			 ", [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
			 ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			 ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			 " FROM [TransactionHold]" & _
			 " ORDER BY " & strOrderBy

			' Populate a new "clsDtTransactionHold" object using a SELECT query.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnSQL.Open()
				Using cmSQL As New SqlCommand(strSQL, cnSQL)
					cmSQL.CommandTimeout = 15

					Using daSQL As New SqlDataAdapter(cmSQL)
						' A new empty table is created for every call, so results from earlier
						' calls are never merged in.
						GetDataTableSort = New clsDtTransactionHold
						daSQL.Fill(GetDataTableSort)
					End Using
				End Using
				cnSQL.Close()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Rethrow ThreadAbortException.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Returns all rows whose columns equal the given parameter values, joined with AND. Unlike the
	''' Like variants, string values are compared with '=' too, so '%' in a value matches only a
	''' literal '%'. An explicitly empty array adds no WHERE and returns every row.
	''' </summary>
	Friend Shared Function GetDataTable(ParamArray aspParams() As SqlParameter) As clsDtTransactionHold
		Try

			' Build SQL SELECT statement.
			Dim aryWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment]" & _
			 ", [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable]" & _
			 ", [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious]" & _
			 ", [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			 ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID]" & _
			 ", [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
			 ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			 ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			 " FROM [TransactionHold]"
			For Each prmFind As SqlParameter In aspParams
				If Not prmFind.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFind.ParameterName)
				' Example: @StoreID = 2 and @CustomerID = 40 produce "WHERE [StoreID] = @StoreID
				' AND [CustomerID] = @CustomerID".
				aryWhereParams.Add("[" & prmFind.ParameterName.Trim("@"c) & "] = " & prmFind.ParameterName)
			Next
			If aryWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhereParams.ToArray, " AND ")
			End If

			' Populate a new "clsDtTransactionHold" object using a SELECT query.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnSQL.Open()
				Using cmSQL As New SqlCommand(strSQL, cnSQL)
					cmSQL.CommandTimeout = 15

					' Append params to SQL SELECT statement.
					cmSQL.Parameters.AddRange(aspParams)

					Using daSQL As New SqlDataAdapter(cmSQL)
						GetDataTable = New clsDtTransactionHold
						daSQL.Fill(GetDataTable)
					End Using
				End Using
				cnSQL.Close()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Rethrow ThreadAbortException.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Combines the equality filter with an ordering. SQL requires WHERE before ORDER BY, which is
	''' why the ORDER BY text is appended only after the conditions are joined.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtTransactionHold
		Try

			' Build SQL SELECT statement.
			Dim aryWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment]" & _
			 ", [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable]" & _
			 ", [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious]" & _
			 ", [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			 ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID]" & _
			 ", [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
			 ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			 ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			 " FROM [TransactionHold]"
			For Each prmFind As SqlParameter In aspParams
				If Not prmFind.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFind.ParameterName)
				aryWhereParams.Add("[" & prmFind.ParameterName.Trim("@"c) & "] = " & prmFind.ParameterName)
			Next
			If aryWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhereParams.ToArray, " AND ")
			End If
			' With no parameters this yields "FROM [TransactionHold] ORDER BY ..." with no WHERE.
			' strOrderBy follows the same rules as in the single-argument GetDataTableSort.
			strSQL &= " ORDER BY " & strOrderBy

			' Populate a new "clsDtTransactionHold" object using a SELECT query.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnSQL.Open()
				Using cmSQL As New SqlCommand(strSQL, cnSQL)
					cmSQL.CommandTimeout = 15

					' Append params to SQL SELECT statement.
					cmSQL.Parameters.AddRange(aspParams)

					Using daSQL As New SqlDataAdapter(cmSQL)
						GetDataTableSort = New clsDtTransactionHold
						daSQL.Fill(GetDataTableSort)
					End Using
				End Using
				cnSQL.Close()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Rethrow ThreadAbortException.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Applies the same filtering as GetDataRowLike but returns every matching row in a table. The
	''' table is empty rather than Nothing when nothing matches.
	''' </summary>
	Friend Shared Function GetDataTableLike(ParamArray aspParams() As SqlParameter) As clsDtTransactionHold
		Try

			' Build SQL SELECT statement.
			Dim aryWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment]" & _
			 ", [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable]" & _
			 ", [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious]" & _
			 ", [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			 ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID]" & _
			 ", [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
			 ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			 ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			 " FROM [TransactionHold]"
			For Each prmFind As SqlParameter In aspParams
				If Not prmFind.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFind.ParameterName)
				' Example: @Comment = "%gift%" yields "[Comment] LIKE @Comment", matching any
				' comment containing "gift". @StoreID = 5 stays "[StoreID] = @StoreID".
				If TypeOf prmFind.Value Is String Then
					aryWhereParams.Add("[" & prmFind.ParameterName.Trim("@"c) & "] LIKE " & prmFind.ParameterName)
				Else
					aryWhereParams.Add("[" & prmFind.ParameterName.Trim("@"c) & "] = " & prmFind.ParameterName)
				End If
			Next
			If aryWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhereParams.ToArray, " AND ")
			End If

			' Populate a new "clsDtTransactionHold" object using a SELECT LIKE query.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnSQL.Open()
				Using cmSQL As New SqlCommand(strSQL, cnSQL)
					cmSQL.CommandTimeout = 15

					' Append params to SQL SELECT statement.
					cmSQL.Parameters.AddRange(aspParams)

					Using daSQL As New SqlDataAdapter(cmSQL)
						GetDataTableLike = New clsDtTransactionHold
						daSQL.Fill(GetDataTableLike)
					End Using
				End Using
				cnSQL.Close()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Rethrow ThreadAbortException.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Applies LIKE filtering for string values and '=' for others, then ordering. strOrderBy must
	''' be valid ordering text, as in GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtTransactionHold
		Try

			' Build SQL SELECT statement.
			Dim aryWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment]" & _
			 ", [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable]" & _
			 ", [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious]" & _
			 ", [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			 ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID]" & _
			 ", [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
			 ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			 ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			 " FROM [TransactionHold]"
			For Each prmFind As SqlParameter In aspParams
				If Not prmFind.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFind.ParameterName)
				If TypeOf prmFind.Value Is String Then
					aryWhereParams.Add("[" & prmFind.ParameterName.Trim("@"c) & "] LIKE " & prmFind.ParameterName)
				Else
					aryWhereParams.Add("[" & prmFind.ParameterName.Trim("@"c) & "] = " & prmFind.ParameterName)
				End If
			Next
			If aryWhereParams.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhereParams.ToArray, " AND ")
			End If
			' Appended after the WHERE text so the ordering applies to the filtered rows.
			strSQL &= " ORDER BY " & strOrderBy

			' Populate a new "clsDtTransactionHold" object using a SELECT LIKE query.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnSQL.Open()
				Using cmSQL As New SqlCommand(strSQL, cnSQL)
					cmSQL.CommandTimeout = 15

					' Append params to SQL SELECT statement.
					cmSQL.Parameters.AddRange(aspParams)

					Using daSQL As New SqlDataAdapter(cmSQL)
						GetDataTableLikeSort = New clsDtTransactionHold
						daSQL.Fill(GetDataTableLikeSort)
					End Using
				End Using
				cnSQL.Close()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Rethrow ThreadAbortException.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a table rather than a single row for one ID. It holds the rows whose ID equals intID
	''' and is empty when none match. An Int32 argument binds to this overload rather than the
	''' ParamArray one.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As System.Int32) As clsDtTransactionHold
		Try

			' Build SQL SELECT statement.
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment]" & _
			 ", [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable]" & _
			 ", [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious]" & _
			 ", [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode]" & _
			 ", [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID]" & _
			 ", [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID]" & _
			 ", [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID]" & _
			 ", [DefaultTaxChangeReasonCodeID], [BatchNumber]" & _
			 " FROM [TransactionHold]" & _
			 " WHERE [ID] = @ID"

			' Populate a new "clsDtTransactionHold" object using a SELECT query.
			Using cnSQL As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnSQL.Open()
				Using cmSQL As New SqlCommand(strSQL, cnSQL)
					cmSQL.CommandTimeout = 15

					' Append params to SQL SELECT statement.
					cmSQL.Parameters.AddWithValue("@ID", intID)

					Using daSQL As New SqlDataAdapter(cmSQL)
						' As in the other table methods, the new table is created only after the
						' connection opened. A connection failure reaches the catch before any
						' result exists.
						GetDataTable = New clsDtTransactionHold
						daSQL.Fill(GetDataTable)
					End Using
				End Using
				cnSQL.Close()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Rethrow ThreadAbortException.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

End Class
