' Reads rows of the MRS_Sync table inside a caller-supplied SQL Server transaction and returns
' them as a typed clsDtMRS_Sync table or clsDsMRS_Sync data set. Every method builds one SELECT of
' the same four columns. Some add a WHERE clause derived from SqlParameter names or a fixed SyncID
' filter, and some add an ORDER BY taken verbatim from the caller. Each then runs the query
' through a SqlDataAdapter with a 15-second timeout. The caller owns the connection and
' transaction: nothing here opens, commits or closes them, and each command is bound to both.
' Failures come back as an ApplicationException wrapping the original error, while thread aborts
' pass through unwrapped.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMRS_Sync


	'------------------------------------------------------------------------------------
	' Get the data
	'------------------------------------------------------------------------------------

	' Get data table

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As _
	 SqlTransaction) As clsDtMRS_Sync
		' Returns every row with no filter, sorted by strOrderBy, which is appended as raw SQL
		' text and so must be a valid ORDER BY list such as "[Timestamp] DESC". When only these
		' three arguments are passed, VB picks this overload over the ParamArray one below.
		Try
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] ORDER BY " & _
			 strOrderBy
			' The command gets both the connection and the transaction, because a command on a
			' connection with a pending transaction must carry that transaction; stTransaction
			' must belong to scConnection.
			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					' The function name doubles as the result variable. If Fill throws, the catch
					' rethrows, so a partly filled table is never returned.
					GetDataTableSort = New clsDtMRS_Sync
					sdaAdapter.Fill(GetDataTableSort)
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			' Rethrown bare so a thread abort is not wrapped by the general handler below.
			Throw
		Catch ex As Exception
			' Wraps any other failure, keeping the original exception as InnerException and its
			' message in the text.
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns rows matching every supplied parameter by equality; with no parameters no WHERE is
	''' added and the whole table comes back.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_Sync
		Try
			Dim aliWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each pCurrent As SqlParameter In aspParams
				' Each parameter name doubles as the column name, so the '@' prefix is required to
				' derive it. This exception is caught by the handler below and rewrapped, so
				' callers see it as the inner exception.
				If Not pCurrent.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & pCurrent.ParameterName)
				End If

				' Trim strips '@' from both ends, so "@MachineName" yields "[MachineName] =
				' @MachineName"; the name without '@' must match a column of MRS_Sync.
				aliWhereParams.Add("[" & pCurrent.ParameterName.Trim("@"c) & "] = " & pCurrent.ParameterName)
			Next
			' Clauses are joined in argument order, e.g. two parameters give "WHERE [MachineName]
			' = @MachineName AND [Operation] = @Operation".
			If aliWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(aliWhereParams.ToArray, " AND ")

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached, so their names match the
				' placeholders built above exactly.
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataTable = New clsDtMRS_Sync
					sdaAdapter.Fill(GetDataTable)
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same equality filter as the ParamArray GetDataTable, with the caller's sort text added.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As _
	 SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_Sync
		Try
			Dim aliWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each pCurrent As SqlParameter In aspParams
				If Not pCurrent.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & pCurrent.ParameterName)
				End If

				aliWhereParams.Add("[" & pCurrent.ParameterName.Trim("@"c) & "] = " & pCurrent.ParameterName)
			Next
			If aliWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(aliWhereParams.ToArray, " AND ")
			' Appended after the WHERE clause because SQL requires ORDER BY to follow it; with no
			' parameters this yields the same query as the three-argument GetDataTableSort.
			strSQL &= " ORDER BY " & strOrderBy

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataTableSort = New clsDtMRS_Sync
					sdaAdapter.Fill(GetDataTableSort)
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Like the ParamArray GetDataTable, but String-valued parameters match with LIKE, so the
	''' caller can put wildcards such as % in the value.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_Sync
		Try
			Dim aliWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each pCurrent As SqlParameter In aspParams
				If Not pCurrent.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & pCurrent.ParameterName)
				End If

				' Chosen per parameter from the runtime type of Value: a String value "PC%" gives
				' "[MachineName] LIKE @MachineName", while an Integer 5 for @SyncID gives
				' "[SyncID] = @SyncID". A String without % or _ still compares through LIKE, not
				' =.
				If TypeOf pCurrent.Value Is String Then
					aliWhereParams.Add("[" & pCurrent.ParameterName.Trim("@"c) & "] LIKE " & pCurrent.ParameterName)
				Else
					aliWhereParams.Add("[" & pCurrent.ParameterName.Trim("@"c) & "] = " & pCurrent.ParameterName)
				End If
			Next
			' Mixed parameters combine with AND, e.g. "WHERE [MachineName] LIKE @MachineName AND
			' [SyncID] = @SyncID".
			If aliWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(aliWhereParams.ToArray, " AND ")

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataTableLike = New clsDtMRS_Sync
					sdaAdapter.Fill(GetDataTableLike)
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Combines the per-type LIKE or equality filter of GetDataTableLike with the caller's raw
	''' ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As _
	 SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_Sync
		Try
			Dim aliWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each pCurrent As SqlParameter In aspParams
				If Not pCurrent.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & pCurrent.ParameterName)
				End If

				If TypeOf pCurrent.Value Is String Then
					aliWhereParams.Add("[" & pCurrent.ParameterName.Trim("@"c) & "] LIKE " & pCurrent.ParameterName)
				Else
					aliWhereParams.Add("[" & pCurrent.ParameterName.Trim("@"c) & "] = " & pCurrent.ParameterName)
				End If
			Next
			If aliWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(aliWhereParams.ToArray, " AND ")
			' The sort goes after the WHERE clause, which must come first in the statement.
			strSQL &= " ORDER BY " & strOrderBy

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataTableLikeSort = New clsDtMRS_Sync
					sdaAdapter.Fill(GetDataTableLikeSort)
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fetches by SyncID alone. The parameter is created here, so callers pass a plain Integer and
	''' VB selects this overload over the ParamArray one. An unknown SyncID returns an empty table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intSyncID As Integer) As clsDtMRS_Sync
		Try
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID"

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer, so the placeholder receives
				' an int value.
				scmdSql.Parameters.AddWithValue("@SyncID", intSyncID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataTable = New clsDtMRS_Sync
					sdaAdapter.Fill(GetDataTable)
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same SyncID lookup as above with the caller's ORDER BY appended; the filter sits before the
	''' sort in the built text.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As _
	 SqlTransaction, ByVal intSyncID As Integer) As clsDtMRS_Sync
		Try
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID" & _
			 " ORDER BY " & strOrderBy

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddWithValue("@SyncID", intSyncID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataTableSort = New clsDtMRS_Sync
					sdaAdapter.Fill(GetDataTableSort)
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

	' Get data set

	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsMRS_Sync
		' Returns all rows wrapped in a typed data set rather than a standalone table.
		Try
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataSet = New clsDsMRS_Sync
					' Fill targets the table named "MRS_Sync", so rows land in the set's table of
					' that name when it has one; otherwise the adapter creates a table with that
					' name.
					sdaAdapter.Fill(GetDataSet, "MRS_Sync")
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As _
	 SqlTransaction) As clsDsMRS_Sync
		' All rows in a data set, sorted by the caller's raw ORDER BY text.
		Try
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]" & _
			 " ORDER BY " & strOrderBy

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataSetSort = New clsDsMRS_Sync
					sdaAdapter.Fill(GetDataSetSort, "MRS_Sync")
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync
		' Equality filter built from parameter names exactly as in the ParamArray GetDataTable,
		' but the rows go into the "MRS_Sync" table of a new data set.
		Try
			Dim aliWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each pCurrent As SqlParameter In aspParams
				If Not pCurrent.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & pCurrent.ParameterName)
				End If

				aliWhereParams.Add("[" & pCurrent.ParameterName.Trim("@"c) & "] = " & pCurrent.ParameterName)
			Next
			If aliWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(aliWhereParams.ToArray, " AND ")

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataSet = New clsDsMRS_Sync
					sdaAdapter.Fill(GetDataSet, "MRS_Sync")
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Equality filter plus sort, returning a data set; with no parameters it behaves like the
	''' two-part GetDataSetSort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As _
	 SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync
		Try
			Dim aliWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each pCurrent As SqlParameter In aspParams
				If Not pCurrent.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & pCurrent.ParameterName)
				End If

				aliWhereParams.Add("[" & pCurrent.ParameterName.Trim("@"c) & "] = " & pCurrent.ParameterName)
			Next
			If aliWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(aliWhereParams.ToArray, " AND ")
			strSQL &= " ORDER BY " & strOrderBy

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataSetSort = New clsDsMRS_Sync
					sdaAdapter.Fill(GetDataSetSort, "MRS_Sync")
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Data set counterpart of GetDataTableLike: String values use LIKE, all other values use =.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync
		Try
			Dim aliWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each pCurrent As SqlParameter In aspParams
				If Not pCurrent.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & pCurrent.ParameterName)
				End If

				If TypeOf pCurrent.Value Is String Then
					aliWhereParams.Add("[" & pCurrent.ParameterName.Trim("@"c) & "] LIKE " & pCurrent.ParameterName)
				Else
					aliWhereParams.Add("[" & pCurrent.ParameterName.Trim("@"c) & "] = " & pCurrent.ParameterName)
				End If
			Next
			If aliWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(aliWhereParams.ToArray, " AND ")

			Using scmdSql As New SqlCommand(strSQL, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmdSql)
					GetDataSetLike = New clsDsMRS_Sync
					' Rows go into the "MRS_Sync" table of the new set, as in the other data set
					' methods.
					sdaAdapter.Fill(GetDataSetLike, "MRS_Sync")
				End Using
			End Using
		Catch threadEx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync""" & _
			 ": " & ex.Message, ex)
		End Try
	End Function

End Class
