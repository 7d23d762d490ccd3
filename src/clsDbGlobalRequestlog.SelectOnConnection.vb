' Reads rows from the GlobalRequestlog table over a caller-supplied SqlConnection and returns them
' as a single typed row, a typed table or a typed dataset. Every method selects the same twelve
' columns. The filtered overloads build their WHERE clause from the parameters themselves: each
' parameter name, minus its '@', is used as the column name, and the conditions are joined with
' AND. The Like variants switch to LIKE for string values, and the Sort variants append a
' caller-written ORDER BY. All failures except thread aborts come back as an ApplicationException
' that wraps the original error.
Option Explicit On
Option Strict On
Imports System
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbGlobalRequestlog

#Region "Methods - Data retrieval"

	''' <summary>
	''' Returns the first row matching all the given parameters, or Nothing when no row matches or
	''' the table is empty. With no parameters it reads the whole table and keeps only its first
	''' row, so callers normally pass enough parameters to identify one request.
	''' </summary>
	Friend Shared Function GetDataRow( _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) _
			As clsDrGlobalRequestlog

		' Stays Nothing unless the fill produces at least one row, which is what the caller sees
		' for "not found".
		Dim drReturn As clsDrGlobalRequestlog = Nothing
		Try

			Dim saParams As New List(Of String)
			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"

			For Each sp As SqlParameter In aspParams
				' Names must start with '@' because the same name is both the SQL placeholder and,
				' once trimmed, the column name. This exception is raised inside the Try, so the
				' caller receives it wrapped by the catch below.
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' For example, a parameter named "@StoreID" adds "[StoreID] = @StoreID". Two
				' parameters, @StoreID and @Register, produce "WHERE [StoreID] = @StoreID AND
				' [Register] = @Register".
				saParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			' An empty ParamArray leaves the statement without a WHERE clause, so every row is
			' selected.
			If saParams.Count > 0 Then
				strSelectSql += " WHERE " & Join(saParams.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				' Attaches the same parameter objects whose names were used to build the SQL text,
				' so each placeholder finds its value.
				scmSelect.Parameters.AddRange(aspParams)
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Using dtRequest As New clsDtGlobalRequestlog
						' SqlDataAdapter.Fill opens the connection if it is closed and closes it
						' again afterward; an already open connection is left open.
						sdaSelect.Fill(dtRequest)

						If dtRequest.Rows.Count > 0 Then
							' The DirectCast works only if the typed table creates its rows as
							' clsDrGlobalRequestlog. Any rows after the first are ignored.
							drReturn = DirectCast(dtRequest.Rows(0), clsDrGlobalRequestlog)
						End If

					End Using
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			' Rethrown as it is, so a thread abort is not turned into an ApplicationException.
			Throw
		Catch ex As Exception
			' Keeps the original exception as InnerException and copies its message into the new
			' one, so SQL errors and the missing '@' error both remain visible.
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataRow: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Works like GetDataRow, except that string-valued parameters are matched with LIKE, so SQL
	''' wildcards in the value take effect.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) _
			As clsDrGlobalRequestlog

		Dim drReturn As clsDrGlobalRequestlog = Nothing
		Try

			Dim saParams As New List(Of String)
			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' Only the runtime type of Value picks the operator. For example, @SerialNumber =
				' "AB%" gives "[SerialNumber] LIKE @SerialNumber" and matches serials that start
				' with AB, while an Integer @StoreID still gives "=". A DBNull value is not a
				' String, so it takes the "=" branch.
				If TypeOf sp.Value Is String Then
					saParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					saParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If saParams.Count > 0 Then
				strSelectSql += " WHERE " & Join(saParams.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Using dtRequest As New clsDtGlobalRequestlog
						sdaSelect.Fill(dtRequest)

						If dtRequest.Rows.Count > 0 Then
							drReturn = DirectCast(dtRequest.Rows(0), clsDrGlobalRequestlog)
						End If

					End Using
				End Using
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataRow: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Returns every row of the table, unfiltered and in no guaranteed order, as a new typed table.
	''' </summary>
	Friend Shared Function GetDataTable( _
		scConnection As SqlConnection) _
			As clsDtGlobalRequestlog

		Try

			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Dim dtReturn As New clsDtGlobalRequestlog
					sdaSelect.Fill(dtReturn)

					' Returning inside the Using blocks disposes the adapter and command, but not
					' the table, which becomes the caller's to own.
					Return dtReturn
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' strOrderBy is appended to the SQL text exactly as given, so it must be a valid ORDER BY
	''' expression such as "[LastUpdated] DESC". It cannot be passed as a parameter.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
		strOrderBy As String, _
		scConnection As SqlConnection) _
			As clsDtGlobalRequestlog

		Try

			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog] ORDER BY " & strOrderBy
			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Dim dtReturn As New clsDtGlobalRequestlog
					sdaSelect.Fill(dtReturn)

					Return dtReturn
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns all rows whose columns equal the given parameter values, combined with AND. Passing
	''' no parameters gives the same result as the single-argument overload.
	''' </summary>
	Friend Shared Function GetDataTable( _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) _
			As clsDtGlobalRequestlog

		Try

			Dim saParams As New List(Of String)
			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				saParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If saParams.Count > 0 Then
				strSelectSql += " WHERE " & Join(saParams.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Dim dtReturn As New clsDtGlobalRequestlog
					sdaSelect.Fill(dtReturn)

					Return dtReturn
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Filters by equality like GetDataTable and sorts by the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
		strOrderBy As String, _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) _
			As clsDtGlobalRequestlog

		Try

			Dim saParams As New List(Of String)
			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				saParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If saParams.Count > 0 Then
				strSelectSql += " WHERE " & Join(saParams.ToArray, " AND ")
			End If
			' The ORDER BY has to come after the optional WHERE, which is why it is added only
			' once the filter has been built.
			strSelectSql += " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Dim dtReturn As New clsDtGlobalRequestlog
					sdaSelect.Fill(dtReturn)

					Return dtReturn
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns every matching row, using LIKE for string values and "=" for all other values, with
	''' the conditions combined with AND.
	''' </summary>
	Friend Shared Function GetDataTableLike( _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) _
			As clsDtGlobalRequestlog

		Try

			Dim saParams As New List(Of String)
			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If TypeOf sp.Value Is String Then
					saParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					saParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If saParams.Count > 0 Then
				strSelectSql += " WHERE " & Join(saParams.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Dim dtReturn As New clsDtGlobalRequestlog
					sdaSelect.Fill(dtReturn)

					Return dtReturn
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Combines the LIKE/equality filtering of GetDataTableLike with the caller-supplied ORDER BY,
	''' which is appended after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
		strOrderBy As String, _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) _
			As clsDtGlobalRequestlog

		Try

			Dim saParams As New List(Of String)
			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If TypeOf sp.Value Is String Then
					saParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					saParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If saParams.Count > 0 Then
				strSelectSql += " WHERE " & Join(saParams.ToArray, " AND ")
			End If
			strSelectSql += " ORDER BY " & strOrderBy

			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Dim dtReturn As New clsDtGlobalRequestlog
					sdaSelect.Fill(dtReturn)

					Return dtReturn
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Loads the whole table into a new typed dataset rather than into a standalone table.
	''' </summary>
	Friend Shared Function GetDataSet( _
		scConnection As SqlConnection) _
			As clsDsGlobalRequestlog

		Try

			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Dim dsReturn As New clsDsGlobalRequestlog
					' Rows go into the dataset table named "GlobalRequestlog". The adapter creates
					' that table if the dataset does not already define it.
					sdaSelect.Fill(dsReturn, "GlobalRequestlog")

					Return dsReturn
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Same as GetDataSet, but the rows are ordered by the caller-supplied ORDER BY text, which is
	''' appended as written.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
		strOrderBy As String, _
		scConnection As SqlConnection) _
			As clsDsGlobalRequestlog

		Try

			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog] ORDER BY " & strOrderBy
			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Dim dsReturn As New clsDsGlobalRequestlog
					sdaSelect.Fill(dsReturn, "GlobalRequestlog")

					Return dsReturn
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills the dataset's "GlobalRequestlog" table with the rows whose columns equal every given
	''' parameter value. No parameters means all rows.
	''' </summary>
	Friend Shared Function GetDataSet( _
		scConnection As SqlConnection, _
		ParamArray aspParams() As SqlParameter) _
			As clsDsGlobalRequestlog

		Try

			Dim saParams As New List(Of String)
			Dim strSelectSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				saParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If saParams.Count > 0 Then
				strSelectSql += " WHERE " & Join(saParams.ToArray, " AND ")
			End If

			Using scmSelect As New SqlCommand(strSelectSql, scConnection)
				scmSelect.CommandTimeout = 15
				scmSelect.Parameters.AddRange(aspParams)
				Using sdaSelect As New SqlDataAdapter(scmSelect)
					Dim dsReturn As New clsDsGlobalRequestlog
					sdaSelect.Fill(dsReturn, "GlobalRequestlog")

					Return dsReturn
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
