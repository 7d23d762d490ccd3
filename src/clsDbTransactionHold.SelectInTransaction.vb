Option Explicit On
Option Strict On
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

#Region "Public Shared Methods"

#Region "GetDataTable"

	''' <summary>
	''' Returns a typed dataTable from table [TransactionHold]
	''' </summary>        
	''' <returns>clsDtTransactionHold</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtTransactionHold
		' Returns every row of [TransactionHold] with no filter. The command runs on the caller's
		' connection inside stTransaction, so the connection must already be open. stTransaction
		' must be that connection's pending transaction, or Nothing if it has none, because
		' ADO.NET rejects a command whose transaction does not match.
		Try
			' Build the SQL statment.
			Dim strSql As String = "SELECT " _
			 & "[ID], " _
			 & "[StoreID], " _
			 & "[TransactionType], " _
			 & "[HoldComment], " _
			 & "[RecallID], " _
			 & "[Comment], " _
			 & "[PriceLevel], " _
			 & "[DiscountMethod], " _
			 & "[DiscountPercent], " _
			 & "[Taxable], " _
			 & "[CustomerID], " _
			 & "[DeltaDeposit], " _
			 & "[DepositOverride], " _
			 & "[DepositPrevious], " _
			 & "[PaymentsPrevious], " _
			 & "[TaxPrevious], " _
			 & "[SalesRepID], " _
			 & "[ShipToID], " _
			 & "[TransactionTime], " _
			 & "[ExpirationOrDueDate], " _
			 & "[ReturnMode], " _
			 & "[ReferenceNumber], " _
			 & "[ShippingChargePurchased], " _
			 & "[ShippingChargeOverride], " _
			 & "[ShippingServiceID], " _
			 & "[ShippingTrackingNumber], " _
			 & "[ShippingNotes], " _
			 & "[DBTimeStamp], " _
			 & "[ReasonCodeID], " _
			 & "[ExchangeID], " _
			 & "[ChannelType], " _
			 & "[DefaultDiscountReasonCodeID], " _
			 & "[DefaultReturnReasonCodeID], " _
			 & "[DefaultTaxChangeReasonCodeID], " _
			 & "[BatchNumber] " _
			 & "FROM [TransactionHold]"

			' Define the SqlCommand object.
			Using scmdText As New SqlCommand(strSql, scConnection, stTransaction)
				' The timeout is in seconds. A read running past 15 seconds is cancelled and
				' reaches the caller as an ApplicationException wrapping the SqlException.
				scmdText.CommandTimeout = 15

				' Define the SqlDataAdapter and DataTable.
				Using sdaText As New SqlDataAdapter(scmdText)
					' Fill matches result columns to this typed table by name, so the SELECT list
					' above and the table's columns must be kept in step. The table is returned
					' after the adapter and command are disposed; it holds its own rows and needs
					' no open connection.
					Dim dt As New clsDtTransactionHold()

					' Fill the DataTable.
					sdaText.Fill(dt)

					' Return the DataTable.
					Return dt
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Throw immediately for a ThreadAbortException.
			Throw

		Catch ex As Exception
			' An error has occured. Prepare and throw an ApplicationException.
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a typed dataTable from table [TransactionHold] sorted according to parameters
	''' </summary>  
	''' <param name="strOrderBy">The "ORDER BY" clause of the SQL statement.</param>
	''' <returns>clsDtTransactionHold</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtTransactionHold
		' Same query as the unsorted overload plus an ORDER BY. strOrderBy is appended as SQL
		' text, not as a parameter, so it must be a valid sort list such as "[TransactionTime]
		' DESC, [ID]". An empty string leaves a bare ORDER BY and the query fails.
		Try
			' Build the SQL statment.
			Dim strSql As String = "SELECT " _
			 & "[ID], " _
			 & "[StoreID], " _
			 & "[TransactionType], " _
			 & "[HoldComment], " _
			 & "[RecallID], " _
			 & "[Comment], " _
			 & "[PriceLevel], " _
			 & "[DiscountMethod], " _
			 & "[DiscountPercent], " _
			 & "[Taxable], " _
			 & "[CustomerID], " _
			 & "[DeltaDeposit], " _
			 & "[DepositOverride], " _
			 & "[DepositPrevious], " _
			 & "[PaymentsPrevious], " _
			 & "[TaxPrevious], " _
			 & "[SalesRepID], " _
			 & "[ShipToID], " _
			 & "[TransactionTime], " _
			 & "[ExpirationOrDueDate], " _
			 & "[ReturnMode], " _
			 & "[ReferenceNumber], " _
			 & "[ShippingChargePurchased], " _
			 & "[ShippingChargeOverride], " _
			 & "[ShippingServiceID], " _
			 & "[ShippingTrackingNumber], " _
			 & "[ShippingNotes], " _
			 & "[DBTimeStamp], " _
			 & "[ReasonCodeID], " _
			 & "[ExchangeID], " _
			 & "[ChannelType], " _
			 & "[DefaultDiscountReasonCodeID], " _
			 & "[DefaultReturnReasonCodeID], " _
			 & "[DefaultTaxChangeReasonCodeID], " _
			 & "[BatchNumber] " _
			 & "FROM [TransactionHold] ORDER BY " & strOrderBy

			' Define the SqlCommand object.
			Using scmdText As New SqlCommand(strSql, scConnection, stTransaction)
				' Same 15-second limit as the other readers.
				scmdText.CommandTimeout = 15

				' Define the SqlDataAdapter and DataTable.
				Using sdaText As New SqlDataAdapter(scmdText)
					Dim dt As New clsDtTransactionHold()

					' Fill the DataTable.
					sdaText.Fill(dt)

					' Return the DataTable.
					Return dt
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Throw immediately for a ThreadAbortException.
			Throw

		Catch ex As Exception
			' An error has occured. Prepare and throw an ApplicationException.
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a typed dataTable from table [TransactionHold] filtered according to parameters
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter objects used as a filter.</param>
	''' <returns>clsDtTransactionHold</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold
		' Filters by exact equality on every parameter given. Each parameter's name without its
		' '@' is used as the column name, so "@StoreID" with value 3 produces "[StoreID] =
		' @StoreID", and the value is sent separately. With no parameters no WHERE clause is added
		' and all rows come back.
		Try
			' Build the SQL statment.
			Dim lstrSql As New List(Of String)
			Dim strSql As String = "SELECT " _
			 & "[ID], " _
			 & "[StoreID], " _
			 & "[TransactionType], " _
			 & "[HoldComment], " _
			 & "[RecallID], " _
			 & "[Comment], " _
			 & "[PriceLevel], " _
			 & "[DiscountMethod], " _
			 & "[DiscountPercent], " _
			 & "[Taxable], " _
			 & "[CustomerID], " _
			 & "[DeltaDeposit], " _
			 & "[DepositOverride], " _
			 & "[DepositPrevious], " _
			 & "[PaymentsPrevious], " _
			 & "[TaxPrevious], " _
			 & "[SalesRepID], " _
			 & "[ShipToID], " _
			 & "[TransactionTime], " _
			 & "[ExpirationOrDueDate], " _
			 & "[ReturnMode], " _
			 & "[ReferenceNumber], " _
			 & "[ShippingChargePurchased], " _
			 & "[ShippingChargeOverride], " _
			 & "[ShippingServiceID], " _
			 & "[ShippingTrackingNumber], " _
			 & "[ShippingNotes], " _
			 & "[DBTimeStamp], " _
			 & "[ReasonCodeID], " _
			 & "[ExchangeID], " _
			 & "[ChannelType], " _
			 & "[DefaultDiscountReasonCodeID], " _
			 & "[DefaultReturnReasonCodeID], " _
			 & "[DefaultTaxChangeReasonCodeID], " _
			 & "[BatchNumber] " _
			 & "FROM [TransactionHold]"

			' Add parameters.
			For Each spParam As SqlParameter In aspParams
				' Validation runs before any SQL is sent. The ApplicationException raised here is
				' caught by the outer handler and wrapped again, so callers see
				' "clsDbTransactionHold.GetDataTable: Error retrieving data ..." with this message
				' appended.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' The name without '@' must be an exact column name of [TransactionHold];
					' anything else fails on the server as an invalid column. A DBNull value
					' yields "= NULL", which matches no rows under the default ANSI_NULLS setting.
					lstrSql.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Build WHERE clause.
			If lstrSql.Count > 0 Then
				' Conditions are only ever combined with AND. Parameters @StoreID and @CustomerID
				' give " WHERE [StoreID] = @StoreID AND [CustomerID] = @CustomerID".
				strSql &= " WHERE " & Join(lstrSql.ToArray, " AND ")
			End If

			' Define the SqlCommand object.
			Using scmdText As New SqlCommand(strSql, scConnection, stTransaction)
				' The caller's SqlParameter objects are attached to this command below rather than
				' copied. A parameter still held by another command's collection is rejected, so
				' callers should create fresh parameters for each call.
				scmdText.CommandTimeout = 15

				' Add parameters.
				scmdText.Parameters.AddRange(aspParams)

				' Define the SqlDataAdapter and DataTable.
				Using sdaText As New SqlDataAdapter(scmdText)
					Dim dt As New clsDtTransactionHold()

					' Fill the DataTable.
					sdaText.Fill(dt)

					' Return the DataTable.
					Return dt
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Throw immediately for a ThreadAbortException.
			Throw

		Catch ex As Exception
			' An error has occured. Prepare and throw an ApplicationException.
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a typed dataTable from table [TransactionHold] filtered and sorted according to parameters
	''' </summary>
	''' <param name="strOrderBy">The "ORDER BY" clause of the SQL statement.</param>
	''' <param name="aspParams">An array of SqlParameter objects used as a filter.</param>
	''' <returns>clsDtTransactionHold</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold
		' Combines the equality filter of the parameter overload with the ORDER BY text of the
		' sort overloads; the naming rule for parameters and the sort-text rule both apply.
		Try
			' Build the SQL statment.
			Dim lstrSql As New List(Of String)
			Dim strSql As String = "SELECT " _
			 & "[ID], " _
			 & "[StoreID], " _
			 & "[TransactionType], " _
			 & "[HoldComment], " _
			 & "[RecallID], " _
			 & "[Comment], " _
			 & "[PriceLevel], " _
			 & "[DiscountMethod], " _
			 & "[DiscountPercent], " _
			 & "[Taxable], " _
			 & "[CustomerID], " _
			 & "[DeltaDeposit], " _
			 & "[DepositOverride], " _
			 & "[DepositPrevious], " _
			 & "[PaymentsPrevious], " _
			 & "[TaxPrevious], " _
			 & "[SalesRepID], " _
			 & "[ShipToID], " _
			 & "[TransactionTime], " _
			 & "[ExpirationOrDueDate], " _
			 & "[ReturnMode], " _
			 & "[ReferenceNumber], " _
			 & "[ShippingChargePurchased], " _
			 & "[ShippingChargeOverride], " _
			 & "[ShippingServiceID], " _
			 & "[ShippingTrackingNumber], " _
			 & "[ShippingNotes], " _
			 & "[DBTimeStamp], " _
			 & "[ReasonCodeID], " _
			 & "[ExchangeID], " _
			 & "[ChannelType], " _
			 & "[DefaultDiscountReasonCodeID], " _
			 & "[DefaultReturnReasonCodeID], " _
			 & "[DefaultTaxChangeReasonCodeID], " _
			 & "[BatchNumber] " _
			 & "FROM [TransactionHold]"

			' Add parameters.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					lstrSql.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Build WHERE clause.
			If lstrSql.Count > 0 Then
				' The WHERE clause has to be appended before ORDER BY for the statement to be
				' valid.
				strSql &= " WHERE " & Join(lstrSql.ToArray, " AND ")
			End If

			' Add ORDER BY clause.
			strSql &= " ORDER BY " & strOrderBy

			' Define the SqlCommand object.
			Using scmdText As New SqlCommand(strSql, scConnection, stTransaction)
				' As in the unsorted overload, aspParams are attached to this command and cannot
				' sit in another command's collection at the same time.
				scmdText.CommandTimeout = 15

				' Add parameters.
				scmdText.Parameters.AddRange(aspParams)

				' Define the SqlDataAdapter and DataTable.
				Using sdaText As New SqlDataAdapter(scmdText)
					Dim dt As New clsDtTransactionHold()

					' Fill the DataTable.
					sdaText.Fill(dt)

					' Return the DataTable.
					Return dt
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Throw immediately for a ThreadAbortException.
			Throw

		Catch ex As Exception
			' An error has occured. Prepare and throw an ApplicationException.
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a typed dataTable from table [TransactionHold] filtered according to parameters.
	''' Objects of type String must be formatted for use with the LIKE keyword. 
	''' </summary>
	''' <param name="aspParams">An array of SqlParameter objects used as a filter.</param>
	''' <returns>clsDtTransactionHold</returns>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold
		' Works like the exact-match overload, except that a parameter whose Value is a String is
		' compared with LIKE. The caller supplies any wildcards: "AB%" matches values starting
		' with AB, while "AB" with no wildcard acts as an equality test. A literal % or _ inside
		' the value also acts as a wildcard, so "10_A" matches "10XA".
		Try
			' Build the SQL statment.
			Dim lstrSql As New List(Of String)
			Dim strSql As String = "SELECT " _
			 & "[ID], " _
			 & "[StoreID], " _
			 & "[TransactionType], " _
			 & "[HoldComment], " _
			 & "[RecallID], " _
			 & "[Comment], " _
			 & "[PriceLevel], " _
			 & "[DiscountMethod], " _
			 & "[DiscountPercent], " _
			 & "[Taxable], " _
			 & "[CustomerID], " _
			 & "[DeltaDeposit], " _
			 & "[DepositOverride], " _
			 & "[DepositPrevious], " _
			 & "[PaymentsPrevious], " _
			 & "[TaxPrevious], " _
			 & "[SalesRepID], " _
			 & "[ShipToID], " _
			 & "[TransactionTime], " _
			 & "[ExpirationOrDueDate], " _
			 & "[ReturnMode], " _
			 & "[ReferenceNumber], " _
			 & "[ShippingChargePurchased], " _
			 & "[ShippingChargeOverride], " _
			 & "[ShippingServiceID], " _
			 & "[ShippingTrackingNumber], " _
			 & "[ShippingNotes], " _
			 & "[DBTimeStamp], " _
			 & "[ReasonCodeID], " _
			 & "[ExchangeID], " _
			 & "[ChannelType], " _
			 & "[DefaultDiscountReasonCodeID], " _
			 & "[DefaultReturnReasonCodeID], " _
			 & "[DefaultTaxChangeReasonCodeID], " _
			 & "[BatchNumber] " _
			 & "FROM [TransactionHold]"

			' Add parameters.
			For Each spParam As SqlParameter In aspParams
				' The check runs for each parameter before its condition is built. One bad name
				' fails the whole call before any query is sent.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The test is on the runtime type of Value, not on SqlDbType, so a string passed
				' for a numeric column still goes through LIKE. A Value of Nothing or DBNull is
				' not a String and falls to "=".
				If TypeOf spParam.Value Is String Then
					lstrSql.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrSql.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Build WHERE clause.
			If lstrSql.Count > 0 Then
				' Mixed conditions are joined with AND. For example, @HoldComment = "A%" and
				' @StoreID = 2 give " WHERE [HoldComment] LIKE @HoldComment AND [StoreID] =
				' @StoreID".
				strSql &= " WHERE " & Join(lstrSql.ToArray, " AND ")
			End If

			' Define the SqlCommand object.
			Using scmdText As New SqlCommand(strSql, scConnection, stTransaction)
				' Same 15-second limit, and aspParams are attached to this command as in the other
				' filtered readers.
				scmdText.CommandTimeout = 15

				' Add parameters.
				scmdText.Parameters.AddRange(aspParams)

				' Define the SqlDataAdapter and DataTable.
				Using sdaText As New SqlDataAdapter(scmdText)
					Dim dt As New clsDtTransactionHold()

					' Fill the DataTable.
					sdaText.Fill(dt)

					' Return the DataTable.
					Return dt
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Throw immediately for a ThreadAbortException.
			Throw

		Catch ex As Exception
			' An error has occured. Prepare and throw an ApplicationException.
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a typed dataTable from table [TransactionHold] filtered according to parameters.
	''' Objects of type String must be formatted for use with the LIKE keyword. 
	''' </summary> 
	''' <param name="strOrderBy">The "ORDER BY" clause of the SQL statement.</param>
	''' <param name="aspParams">An array of SqlParameter objects used as a filter.</param>
	''' <returns>clsDtTransactionHold</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHold
		' Applies the LIKE filter, then the ORDER BY text. The wildcard rules and the sort-text
		' rule both apply.
		Try
			' Build the SQL statment.
			Dim lstrSql As New List(Of String)
			Dim strSql As String = "SELECT " _
			 & "[ID], " _
			 & "[StoreID], " _
			 & "[TransactionType], " _
			 & "[HoldComment], " _
			 & "[RecallID], " _
			 & "[Comment], " _
			 & "[PriceLevel], " _
			 & "[DiscountMethod], " _
			 & "[DiscountPercent], " _
			 & "[Taxable], " _
			 & "[CustomerID], " _
			 & "[DeltaDeposit], " _
			 & "[DepositOverride], " _
			 & "[DepositPrevious], " _
			 & "[PaymentsPrevious], " _
			 & "[TaxPrevious], " _
			 & "[SalesRepID], " _
			 & "[ShipToID], " _
			 & "[TransactionTime], " _
			 & "[ExpirationOrDueDate], " _
			 & "[ReturnMode], " _
			 & "[ReferenceNumber], " _
			 & "[ShippingChargePurchased], " _
			 & "[ShippingChargeOverride], " _
			 & "[ShippingServiceID], " _
			 & "[ShippingTrackingNumber], " _
			 & "[ShippingNotes], " _
			 & "[DBTimeStamp], " _
			 & "[ReasonCodeID], " _
			 & "[ExchangeID], " _
			 & "[ChannelType], " _
			 & "[DefaultDiscountReasonCodeID], " _
			 & "[DefaultReturnReasonCodeID], " _
			 & "[DefaultTaxChangeReasonCodeID], " _
			 & "[BatchNumber] " _
			 & "FROM [TransactionHold]"

			' Add parameters.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Same runtime-type test as GetDataTableLike: only String values get LIKE.
				If TypeOf spParam.Value Is String Then
					lstrSql.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrSql.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Build WHERE clause.
			If lstrSql.Count > 0 Then
				' The WHERE clause must precede ORDER BY in the statement.
				strSql &= " WHERE " & Join(lstrSql.ToArray, " AND ")
			End If

			' Add ORDER BY clause.
			strSql &= " ORDER BY " & strOrderBy

			' Define the SqlCommand object.
			Using scmdText As New SqlCommand(strSql, scConnection, stTransaction)
				scmdText.CommandTimeout = 15

				' Add parameters.
				scmdText.Parameters.AddRange(aspParams)

				' Define the SqlDataAdapter and DataTable.
				Using sdaText As New SqlDataAdapter(scmdText)
					Dim dt As New clsDtTransactionHold()

					' Fill the DataTable.
					sdaText.Fill(dt)

					' Return the DataTable.
					Return dt
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Throw immediately for a ThreadAbortException.
			Throw

		Catch ex As Exception
			' An error has occured. Prepare and throw an ApplicationException.
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a typed dataTable from table [TransactionHold] filtered by the primary key
	''' </summary>  
	''' <param name="intID">The primary key value.</param>
	''' <returns>clsDtTransactionHold</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtTransactionHold
		' Returns an empty typed table, not Nothing, when no record has this ID. The Integer is
		' sent as an Int parameter, so no text conversion is involved.
		Try
			' Build the SQL statment.
			Dim strSql As String = "SELECT " _
			 & "[ID], " _
			 & "[StoreID], " _
			 & "[TransactionType], " _
			 & "[HoldComment], " _
			 & "[RecallID], " _
			 & "[Comment], " _
			 & "[PriceLevel], " _
			 & "[DiscountMethod], " _
			 & "[DiscountPercent], " _
			 & "[Taxable], " _
			 & "[CustomerID], " _
			 & "[DeltaDeposit], " _
			 & "[DepositOverride], " _
			 & "[DepositPrevious], " _
			 & "[PaymentsPrevious], " _
			 & "[TaxPrevious], " _
			 & "[SalesRepID], " _
			 & "[ShipToID], " _
			 & "[TransactionTime], " _
			 & "[ExpirationOrDueDate], " _
			 & "[ReturnMode], " _
			 & "[ReferenceNumber], " _
			 & "[ShippingChargePurchased], " _
			 & "[ShippingChargeOverride], " _
			 & "[ShippingServiceID], " _
			 & "[ShippingTrackingNumber], " _
			 & "[ShippingNotes], " _
			 & "[DBTimeStamp], " _
			 & "[ReasonCodeID], " _
			 & "[ExchangeID], " _
			 & "[ChannelType], " _
			 & "[DefaultDiscountReasonCodeID], " _
			 & "[DefaultReturnReasonCodeID], " _
			 & "[DefaultTaxChangeReasonCodeID], " _
			 & "[BatchNumber] " _
			 & "FROM [TransactionHold] " _
			 & "WHERE [ID] = @ID"

			' Define the SqlCommand object.
			Using scmdText As New SqlCommand(strSql, scConnection, stTransaction)
				scmdText.CommandTimeout = 15

				' Add parameters.
				scmdText.Parameters.AddWithValue("@ID", intID)

				' Define the SqlDataAdapter and DataTable.
				Using sdaText As New SqlDataAdapter(scmdText)
					Dim dt As New clsDtTransactionHold()

					' Fill the DataTable.
					sdaText.Fill(dt)

					' Return the DataTable.
					Return dt
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Throw immediately for a ThreadAbortException.
			Throw

		Catch ex As Exception
			' An error has occured. Prepare and throw an ApplicationException.
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a typed dataTable from table [TransactionHold] filtered by the primary key and sorted according to parameters
	''' </summary> 
	''' <param name="strOrderBy">The "ORDER BY" clause of the SQL statement.</param>
	''' <param name="intID">The primary key value.</param>
	''' <returns>clsDtTransactionHold</returns> 
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtTransactionHold
		' Filters on [ID], then sorts with strOrderBy. The sort only changes the result if more
		' than one row shares the ID, and an empty strOrderBy still fails the query.
		Try
			' Build the SQL statment.
			Dim strSql As String = "SELECT " _
			 & "[ID], " _
			 & "[StoreID], " _
			 & "[TransactionType], " _
			 & "[HoldComment], " _
			 & "[RecallID], " _
			 & "[Comment], " _
			 & "[PriceLevel], " _
			 & "[DiscountMethod], " _
			 & "[DiscountPercent], " _
			 & "[Taxable], " _
			 & "[CustomerID], " _
			 & "[DeltaDeposit], " _
			 & "[DepositOverride], " _
			 & "[DepositPrevious], " _
			 & "[PaymentsPrevious], " _
			 & "[TaxPrevious], " _
			 & "[SalesRepID], " _
			 & "[ShipToID], " _
			 & "[TransactionTime], " _
			 & "[ExpirationOrDueDate], " _
			 & "[ReturnMode], " _
			 & "[ReferenceNumber], " _
			 & "[ShippingChargePurchased], " _
			 & "[ShippingChargeOverride], " _
			 & "[ShippingServiceID], " _
			 & "[ShippingTrackingNumber], " _
			 & "[ShippingNotes], " _
			 & "[DBTimeStamp], " _
			 & "[ReasonCodeID], " _
			 & "[ExchangeID], " _
			 & "[ChannelType], " _
			 & "[DefaultDiscountReasonCodeID], " _
			 & "[DefaultReturnReasonCodeID], " _
			 & "[DefaultTaxChangeReasonCodeID], " _
			 & "[BatchNumber] " _
			 & "FROM [TransactionHold] " _
			 & "WHERE [ID] = @ID " _
			 & "ORDER BY " & strOrderBy

			' Define the SqlCommand object.
			Using scmdText As New SqlCommand(strSql, scConnection, stTransaction)
				scmdText.CommandTimeout = 15

				' Add parameters.
				scmdText.Parameters.AddWithValue("@ID", intID)

				' Define the SqlDataAdapter and DataTable.
				Using sdaText As New SqlDataAdapter(scmdText)
					Dim dt As New clsDtTransactionHold()

					' Fill the DataTable.
					sdaText.Fill(dt)

					' Return the DataTable.
					Return dt
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Throw immediately for a ThreadAbortException.
			Throw

		Catch ex As Exception
			' An error has occured. Prepare and throw an ApplicationException.
			Throw New ApplicationException("clsDbTransactionHold.GetDataTable: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "GetDataSet"

	''' <summary>
	''' Returns a typed dataSet from table [TransactionHold]
	''' </summary>        
	''' <returns>clsDsTransactionHold</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTransactionHold
		' DataSet form of the unfiltered read. The same connection and transaction rules as
		' GetDataTable apply.
		Try
			' Build the SQL statment.
			Dim strSql As String = "SELECT " _
			 & "[ID], " _
			 & "[StoreID], " _
			 & "[TransactionType], " _
			 & "[HoldComment], " _
			 & "[RecallID], " _
			 & "[Comment], " _
			 & "[PriceLevel], " _
			 & "[DiscountMethod], " _
			 & "[DiscountPercent], " _
			 & "[Taxable], " _
			 & "[CustomerID], " _
			 & "[DeltaDeposit], " _
			 & "[DepositOverride], " _
			 & "[DepositPrevious], " _
			 & "[PaymentsPrevious], " _
			 & "[TaxPrevious], " _
			 & "[SalesRepID], " _
			 & "[ShipToID], " _
			 & "[TransactionTime], " _
			 & "[ExpirationOrDueDate], " _
			 & "[ReturnMode], " _
			 & "[ReferenceNumber], " _
			 & "[ShippingChargePurchased], " _
			 & "[ShippingChargeOverride], " _
			 & "[ShippingServiceID], " _
			 & "[ShippingTrackingNumber], " _
			 & "[ShippingNotes], " _
			 & "[DBTimeStamp], " _
			 & "[ReasonCodeID], " _
			 & "[ExchangeID], " _
			 & "[ChannelType], " _
			 & "[DefaultDiscountReasonCodeID], " _
			 & "[DefaultReturnReasonCodeID], " _
			 & "[DefaultTaxChangeReasonCodeID], " _
			 & "[BatchNumber] " _
			 & "FROM [TransactionHold]"

			' Define the SqlCommand object.
			Using scmdText As New SqlCommand(strSql, scConnection, stTransaction)
				scmdText.CommandTimeout = 15

				' Define the SqlDataAdapter and DataSet.
				Using sdaText As New SqlDataAdapter(scmdText)
					' Fill targets the table named "TransactionHold". If the typed dataset has a
					' table by that name the rows land there; otherwise Fill adds a new untyped
					' table with that name, and the typed table stays empty.
					Dim ds As New clsDsTransactionHold

					' Fill the DataSet.
					sdaText.Fill(ds, "TransactionHold")

					' Return the DataSet.
					Return ds
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Throw immediately for a ThreadAbortException.
			Throw

		Catch ex As Exception
			' An error has occured. Prepare and throw an ApplicationException.
			Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSet

	''' <summary>
	''' Returns a typed dataSet from table [TransactionHold] sorted according to parameters
	''' </summary>        
	''' <param name="strOrderBy">The "ORDER BY" clause of the SQL statement.</param>
	''' <returns>clsDsTransactionHold</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTransactionHold
		' DataSet form of the sorted read. strOrderBy is appended as SQL text and must be a valid,
		' non-empty sort list.
		Try
			' Build the SQL statment.
			Dim strSql As String = "SELECT " _
			 & "[ID], " _
			 & "[StoreID], " _
			 & "[TransactionType], " _
			 & "[HoldComment], " _
			 & "[RecallID], " _
			 & "[Comment], " _
			 & "[PriceLevel], " _
			 & "[DiscountMethod], " _
			 & "[DiscountPercent], " _
			 & "[Taxable], " _
			 & "[CustomerID], " _
			 & "[DeltaDeposit], " _
			 & "[DepositOverride], " _
			 & "[DepositPrevious], " _
			 & "[PaymentsPrevious], " _
			 & "[TaxPrevious], " _
			 & "[SalesRepID], " _
			 & "[ShipToID], " _
			 & "[TransactionTime], " _
			 & "[ExpirationOrDueDate], " _
			 & "[ReturnMode], " _
			 & "[ReferenceNumber], " _
			 & "[ShippingChargePurchased], " _
			 & "[ShippingChargeOverride], " _
			 & "[ShippingServiceID], " _
			 & "[ShippingTrackingNumber], " _
			 & "[ShippingNotes], " _
			 & "[DBTimeStamp], " _
			 & "[ReasonCodeID], " _
			 & "[ExchangeID], " _
			 & "[ChannelType], " _
			 & "[DefaultDiscountReasonCodeID], " _
			 & "[DefaultReturnReasonCodeID], " _
			 & "[DefaultTaxChangeReasonCodeID], " _
			 & "[BatchNumber] " _
			 & "FROM [TransactionHold] ORDER BY " & strOrderBy

			' Define the SqlCommand object.
			Using scmdText As New SqlCommand(strSql, scConnection, stTransaction)
				scmdText.CommandTimeout = 15

				' Define the SqlDataAdapter and DataSet.
				Using sdaText As New SqlDataAdapter(scmdText)
					' The rows go into the "TransactionHold" table of the dataset, as in
					' GetDataSet.
					Dim ds As New clsDsTransactionHold

					' Fill the DataSet.
					sdaText.Fill(ds, "TransactionHold")

					' Return the DataSet.
					Return ds
				End Using
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Throw immediately for a ThreadAbortException.
			Throw

		Catch ex As Exception
			' An error has occured. Prepare and throw an ApplicationException.
			Throw New ApplicationException("clsDbTransactionHold.GetDataSet: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSetSort

#End Region

#End Region

End Class 'clsDbTransactionHold
