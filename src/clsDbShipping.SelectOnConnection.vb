' Reads rows of the Shipping table into either the typed table clsDtShipping or the typed data set
' clsDsShipping, over a SqlConnection that the caller supplies. Every method selects the same
' thirty columns. The methods differ only in their filter and ordering: no filter, a single ID, or
' a list of SqlParameters whose names double as column names. The parameter conditions are joined
' with AND and compare by equality, or by LIKE for string values in the Like variants. Sort
' variants append the caller's ORDER BY text unchanged after any WHERE clause. Each method runs
' through a SqlDataAdapter with a 15-second timeout and wraps any failure other than a thread
' abort in an ApplicationException that keeps the original as its inner exception.
Option Strict On

Imports System.Data.SqlClient
Imports System.Collections.Generic


Partial Friend NotInheritable Class clsDbShipping


#Region " Public Methods "

	''' <summary>
	''' Returns every row ordered by strOrderBy, which is concatenated verbatim after ORDER BY, so
	''' it must be a valid SQL Server ordering expression such as "[DateCreated] DESC, [ID]". An
	''' empty string leaves a bare ORDER BY that the server rejects, and that error surfaces as the
	''' wrapped ApplicationException below.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtShipping

		Try
			Dim strSqlGet As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] ORDER BY " & strOrderBy
			Using scmdSql As New SqlCommand(strSqlGet, scConnection)
				' The timeout is in seconds; a query running longer raises a SqlException, which
				' the general catch wraps.
				scmdSql.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim dt As New clsDtShipping
					' Fill opens scConnection if it is closed and closes it again afterward, but
					' leaves an already open connection open, so the caller keeps control of the
					' connection's state. Result columns are matched to the typed table's columns
					' by name.
					sdaAdapter.Fill(dt)

					' Returning inside the Using blocks still disposes the adapter and command;
					' the filled table remains usable because the rows live in the table, not in
					' the adapter.
					Return dt
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged rather than wrapped, so code watching for the
			' abort still sees its own exception type. This clause must stay ahead of the general
			' Exception clause, which would otherwise catch it first.
			Throw

		Catch ex As Exception
			' All other failures, including SQL errors and timeouts, are rethrown as
			' ApplicationException with the provider's message appended and the original kept as
			' InnerException.
			Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function


	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping

		Try
			' Collects one condition per parameter, in the order the parameters are passed.
			Dim lst As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
			For Each spParam In aspParams
				' The leading '@' is required because the same name serves both as the SQL
				' placeholder and, after trimming, as the column name. The check runs before any
				' query is sent, so a bad name fails without touching the database.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes '@' from both ends, so "@City" becomes "[City] = @City".
				lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lst.Count > 0 Then
				' Join is the Visual Basic string function; the conditions are ANDed, so a row is
				' returned only when every parameter matches.
				strSql &= " WHERE " & Join(lst.ToArray, " AND ")
			End If

			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				' The caller's parameter objects are attached to this command. Because
				' SqlParameterCollection refuses a parameter already owned by another collection,
				' a parameter already added to a different command cannot be passed here.
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim dt As New clsDtShipping
					sdaAdapter.Fill(dt)

					Return dt
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Combines the equality filter above with the verbatim ORDER BY text, appended after the WHERE
	''' clause as SQL requires.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping

		Try
			Dim lst As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lst.Count > 0 Then
				strSql &= " WHERE " & Join(lst.ToArray, " AND ")
			End If

			' This clause is appended even when no parameters were given, which yields "FROM
			' [Shipping] ORDER BY ...".
			strSql &= " ORDER BY " & strOrderBy

			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim dt As New clsDtShipping
					sdaAdapter.Fill(dt)

					Return dt
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function


	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping

		Try
			Dim lst As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice depends on the runtime type of Value, not on DbType, so a parameter
				' whose Value is Nothing or DBNull gets '='. Under SQL Server's default null
				' handling, '= NULL' matches no rows.
				If TypeOf spParam.Value Is String Then
					lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lst.Count > 0 Then
				strSql &= " WHERE " & Join(lst.ToArray, " AND ")
			End If

			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim dt As New clsDtShipping
					sdaAdapter.Fill(dt)

					Return dt
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Applies the same LIKE and equality filtering as GetDataTableLike, followed by the verbatim
	''' ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping

		Try
			Dim lst As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lst.Count > 0 Then
				strSql &= " WHERE " & Join(lst.ToArray, " AND ")
			End If

			' Ordering comes last so that it follows the WHERE clause built from the mixed LIKE
			' and equality conditions.
			strSql &= " ORDER BY " & strOrderBy

			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim dt As New clsDtShipping
					sdaAdapter.Fill(dt)

					Return dt
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fetches rows whose ID equals intID; when nothing matches, the result is an empty table, not
	''' an error.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtShipping

		Try
			Const strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID"
			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Int32 argument, so [ID] is compared
				' as an integer.
				scmdSql.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim dt As New clsDtShipping
					sdaAdapter.Fill(dt)

					Return dt
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function


	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtShipping

		Try
			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy
			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim dt As New clsDtShipping
					sdaAdapter.Fill(dt)

					Return dt
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Loads every row into a new clsDsShipping instead of a standalone table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsShipping

		Try
			Const strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim ds As New clsDsShipping

					' The name argument tells Fill which table of the data set receives the rows.
					' If the typed set already defines a Shipping table, it is filled in place;
					' otherwise Fill creates a table with that name.
					sdaAdapter.Fill(ds, "Shipping")

					Return ds
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Returns every row in data set form, ordered by the verbatim strOrderBy text.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsShipping

		Try
			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] ORDER BY " & strOrderBy
			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim ds As New clsDsShipping

					sdaAdapter.Fill(ds, "Shipping")

					Return ds
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Data set form of the equality-filtered query, following the same parameter-name rules as the
	''' GetDataTable overload that takes parameters.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipping

		Try
			Dim lst As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lst.Count > 0 Then
				strSql &= " WHERE " & Join(lst.ToArray, " AND ")
			End If

			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim ds As New clsDsShipping

					' Rows land in the set's Shipping table, so callers read them through that
					' table rather than from a returned DataTable.
					sdaAdapter.Fill(ds, "Shipping")

					Return ds
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Data set form of the filtered, sorted query: a WHERE clause built from the parameters, then
	''' ORDER BY from strOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipping

		Try
			Dim lst As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lst.Count > 0 Then
				strSql &= " WHERE " & Join(lst.ToArray, " AND ")
			End If

			strSql &= " ORDER BY " & strOrderBy

			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scmdSql)
					Dim ds As New clsDsShipping

					sdaAdapter.Fill(ds, "Shipping")

					Return ds
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The message prefix is the same for every data set overload, so the inner exception
			' and stack trace show which query failed.
			Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
