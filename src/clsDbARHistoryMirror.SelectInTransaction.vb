' Reads rows of the ARHistoryMirror table on a connection and transaction supplied by the caller,
' and returns either the first matching typed row, a typed table or a typed dataset. The filtered
' variants build the WHERE clause from the SqlParameter names: each "@Name" becomes "[Name] =
' @Name", and the terms are joined with AND. The Like variants use LIKE instead whenever a
' parameter's value is a String. The Sort variants check the ORDER BY text against an identifier
' pattern before appending it. Every method rethrows ThreadAbortException unchanged and wraps any
' other failure in an ApplicationException that keeps the inner exception.
Option Explicit On
Option Strict On

Imports System
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbARHistoryMirror
	'*******************************************************************************
	'Select functions
	'*******************************************************************************
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrARHistoryMirror
		' Stays Nothing when no row matches, so callers must check for Nothing before using the
		' result.
		Dim drData As clsDrARHistoryMirror = Nothing

		Try

			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Construct where clause
			For Each spParam As SqlParameter In aspParams
				' The parameter name serves as both the column name and the placeholder, so it
				' must carry the leading "@"; for example, "@StoreID" yields "[StoreID] =
				' @StoreID".
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Trim removes "@" characters from both ends of the name, and the remainder is
				' wrapped in brackets as the column name.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' With no parameters no WHERE is added, so every row is read and only the first one is
			' kept.
			If lstWhere.Count > 0 Then
				' For example, @StoreID and @IsProcessed give " WHERE [StoreID] = @StoreID AND
				' [IsProcessed] = @IsProcessed".
				strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
			End If

			' The transaction is passed to the command because ADO.NET refuses to run a command
			' without it on a connection that has a pending local transaction.
			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				' The timeout is 15 seconds, after which the query fails and the failure is
				' wrapped below.
				cmSelect.CommandTimeout = 15

				' The caller's own SqlParameter objects are attached to the command, and their
				' names must match the placeholders built above.
				cmSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmSelect)
					Using dtTable As New clsDtARHistoryMirror
						' Fill loads every matching row, but only the first is kept; without an
						' ORDER BY, SQL Server does not define which row comes first.
						daTable.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							' The cast relies on the typed table creating clsDrARHistoryMirror
							' rows; if it does not, the InvalidCastException is wrapped by the
							' catch below.
							drData = CType(dtTable.Rows(0), clsDrARHistoryMirror)
						End If
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, and its message is appended to
			' this text.
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataRow: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrARHistoryMirror
		Dim drData As clsDrARHistoryMirror = Nothing

		Try

			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Construct where clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' The test is on the runtime type of Value, so Nothing, DBNull and numeric values
				' take the "=" branch, and under default ANSI_NULLS settings "= NULL" matches no
				' rows.
				If TypeOf (spParam.Value) Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
			End If

			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				cmSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmSelect)
					' The table is disposed when the method returns, but the row taken from it is
					' still returned to the caller.
					Using dtTable As New clsDtARHistoryMirror
						daTable.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drData = CType(dtTable.Rows(0), clsDrARHistoryMirror)
						End If
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataRow: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Returns every row of the table, in no guaranteed order.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtARHistoryMirror
		Dim dtData As clsDtARHistoryMirror

		Try
			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				Using daTable As New SqlDataAdapter(cmSelect)
					' The table is created outside a Using because it is handed back to the
					' caller, who owns it from then on.
					dtData = New clsDtARHistoryMirror
					daTable.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		' dtData is always assigned at this point, because every failure path leaves the method
		' through a throw.
		Return dtData
	End Function
	''' <summary>
	''' Validates the sort text first and then appends it as raw SQL, because ORDER BY cannot take a
	''' parameter.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtARHistoryMirror
		Dim dtData As clsDtARHistoryMirror

		Try
			' The pattern accepts a comma-separated list of terms, case-insensitively. Each term
			' has one or more dot-separated parts, either "[word chars or spaces]" or bare word
			' characters, followed by an optional ASC or DESC. "[StoreID] DESC, ID" passes, while
			' "ID;" or "LEN(ID)" fails.
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror] ORDER BY " & strOrderBy

			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				Using daTable As New SqlDataAdapter(cmSelect)
					dtData = New clsDtARHistoryMirror
					daTable.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	''' <summary>
	''' Applies the same exact-match WHERE construction as GetDataRow, but returns every matching
	''' row instead of only the first.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtARHistoryMirror
		Dim dtData As clsDtARHistoryMirror

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Construct where clause
			For Each spParam As SqlParameter In aspParams
				' This check runs before any SQL is sent, so a bad name stops the query without
				' touching the database.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
			End If

			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				cmSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmSelect)
					dtData = New clsDtARHistoryMirror
					daTable.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	''' <summary>
	''' Combines the exact-match filter with a validated sort, building the WHERE before the ORDER
	''' BY because SQL requires that order.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtARHistoryMirror
		Dim dtData As clsDtARHistoryMirror

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Construct where clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
			End If

			' The check runs after the filter is built, so a parameter-name error is raised before
			' a sort error.
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			' The leading space keeps ORDER BY separate from the last WHERE term, or from the
			' table name when no filter is given.
			strSQL &= " ORDER BY " & strOrderBy

			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				cmSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmSelect)
					dtData = New clsDtARHistoryMirror
					daTable.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Returns every row matching the filter, using LIKE for String values and "=" for everything
	''' else, as GetDataRowLike does.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtARHistoryMirror
		Dim dtData As clsDtARHistoryMirror

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Construct where clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' A String value such as "%" matches every non-null value in that column.
				If TypeOf (spParam.Value) Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
			End If

			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				cmSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmSelect)
					dtData = New clsDtARHistoryMirror
					daTable.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	''' <summary>
	''' Builds the mixed LIKE and "=" filter first, then appends the validated ORDER BY, so the
	''' results are both filtered by pattern and sorted.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtARHistoryMirror
		Dim dtData As clsDtARHistoryMirror

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Construct where clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				If TypeOf (spParam.Value) Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
			End If

			' Uses the same sort-expression pattern as the other Sort methods, so a term accepted
			' in one is accepted in all.
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			strSQL &= " ORDER BY " & strOrderBy

			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				cmSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmSelect)
					dtData = New clsDtARHistoryMirror
					daTable.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Returns all rows inside a typed dataset rather than a bare table, in no guaranteed order.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsARHistoryMirror
		Dim dsData As clsDsARHistoryMirror

		Try
			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				Using daTable As New SqlDataAdapter(cmSelect)
					dsData = New clsDsARHistoryMirror
					' With default table mappings, Fill loads into the dataset's table named
					' "ARHistoryMirror" if it has one and creates that table otherwise, so this
					' name must match the typed table for its columns to be used.
					daTable.Fill(dsData, "ARHistoryMirror")
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		Return dsData
	End Function
	''' <summary>
	''' Validates the sort text and then fills the typed dataset, so rows arrive in the requested
	''' order.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsARHistoryMirror
		Dim dsData As clsDsARHistoryMirror

		Try
			' Validation comes before the SQL text is built, so invalid text is never concatenated
			' into a query.
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror] ORDER BY " & strOrderBy

			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				Using daTable As New SqlDataAdapter(cmSelect)
					dsData = New clsDsARHistoryMirror
					daTable.Fill(dsData, "ARHistoryMirror")
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		Return dsData
	End Function
	''' <summary>
	''' Fills the typed dataset using the same exact-match WHERE construction as GetDataTable, with
	''' no sort.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsARHistoryMirror
		Dim dsData As clsDsARHistoryMirror

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

			'Construct where clause
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Zero parameters leave the query unfiltered, which makes this call equivalent to the
			' GetDataSet overload that takes no filter.
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Strings.Join(lstWhere.ToArray, " AND ")
			End If

			Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
				cmSelect.CommandTimeout = 15

				cmSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmSelect)
					dsData = New clsDsARHistoryMirror
					' Rows go into the same "ARHistoryMirror" table name as the unfiltered
					' overload, so callers read the result the same way.
					daTable.Fill(dsData, "ARHistoryMirror")
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do nothing
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
		End Try

		Return dsData
	End Function
End Class
