Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbGlobalRequestlog

#Region " Select data from GlobalRequestlog "

#Region " GetDataTable "

	''' <summary>
	''' Returns records from the table into a strongly typed datatable using the specified sort order, filtered by the fields in the aspParams array; string values are compared with LIKE, all other values with =.
	''' </summary>
	''' <param name="strOrderBy">Field list to sort by including sort order e.g. "[GlobalRequestlog].[RequestID] DESC"</param>
	''' <param name="aspParams">Variable length array of SqlParameter objects containing field parameters for the filter</param>
	''' <returns>clsDtGlobalRequestlog: strongly typed datatable</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtGlobalRequestlog

		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each spParam As SqlParameter In aspParams
				' Names are checked before the connection is opened, so a bad name fails fast
				' without touching the database.
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only the runtime type of Value picks the operator. A String without % or _ still
				' goes through LIKE and behaves close to equality. DBNull or Nothing falls to "=",
				' which under default ANSI_NULLS matches no rows rather than the NULL rows.
				If TypeOf spParam.Value Is String Then
					' The column name comes from the parameter name with the '@' trimmed from both
					' ends. For example, @StoreID = 3 (Integer) and @SerialNumber = "AB%" (String)
					' give " WHERE [StoreID] = @StoreID AND [SerialNumber] LIKE @SerialNumber".
					' Each parameter name must therefore match a column of GlobalRequestlog
					' exactly.
					aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters no WHERE clause is added, so every row in the table is returned.
			' Conditions are always combined with AND, never OR.
			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			' strOrderBy is appended verbatim after the WHERE clause and must be valid ORDER BY
			' text. An empty string leaves a bare "ORDER BY", and the query then fails and is
			' wrapped below.
			strSQL &= " ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					' Every query here uses a 15 second command timeout instead of the SqlCommand
					' default of 30 seconds.
					scCommand.CommandTimeout = 15
					' A SqlParameter can belong to only one SqlParameterCollection at a time.
					' Passing the same parameter objects to a second command while this one still
					' holds them raises an ArgumentException.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' The function name doubles as the return variable and is assigned before
						' Fill. If Fill throws, the exception leaves the function and nothing is
						' returned.
						GetDataTableLikeSort = New clsDtGlobalRequestlog
						sdaAdapter.Fill(GetDataTableLikeSort)
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Any other failure, including a missing '@' or an invalid column or sort expression,
			' reaches callers as an ApplicationException. The original exception is kept as
			' InnerException.
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region " GetDataSet "

	''' <summary>
	''' Returns all records from the table into a strongly typed dataset
	''' </summary>
	''' <returns>clsDsGlobalRequestlog: strongly typed dataset</returns>
	Friend Shared Function GetDataSet() As clsDsGlobalRequestlog

		Try
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetDataSet = New clsDsGlobalRequestlog
						' The table name maps the result set into the typed GlobalRequestlog table
						' of the dataset. Without it the adapter would add a new table named
						' "Table" and leave the typed table empty.
						sdaAdapter.Fill(GetDataSet, "GlobalRequestlog")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns records from the table with specified sort order into a strongly typed dataset
	''' </summary>
	''' <param name="strOrderBy">Field list to sort by including sort order e.g. "[GlobalRequestlog].[RequestID] DESC"</param>
	''' <returns>clsDsGlobalRequestlog: strongly typed dataset</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsGlobalRequestlog

		Try
			' No WHERE clause is built, so the whole table is returned in the order given by
			' strOrderBy.
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog] ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsGlobalRequestlog
						sdaAdapter.Fill(GetDataSetSort, "GlobalRequestlog")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns records from the table using specified field parameters as a filter into a strongly typed dataset
	''' </summary>
	''' <param name="aspParams">Variable length array of SqlParameter objects containing field parameters for the filter</param>
	''' <returns>clsDsGlobalRequestlog: strongly typed dataset</returns>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog

		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Every filter here uses "=", including strings, so % and _ in a value are matched
				' literally rather than as wildcards.
				aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetDataSet = New clsDsGlobalRequestlog
						sdaAdapter.Fill(GetDataSet, "GlobalRequestlog")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns records from the table using specified field parameters as a filter and specified sort order into a strongly typed dataset
	''' </summary>
	''' <param name="strOrderBy">Field list to sort by including sort order e.g. "[GlobalRequestlog].[RequestID] DESC"</param>
	''' <param name="aspParams">Variable length array of SqlParameter objects containing field parameters for the filter</param>
	''' <returns>clsDsGlobalRequestlog: strongly typed dataset</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog

		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			strSQL &= " ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsGlobalRequestlog
						sdaAdapter.Fill(GetDataSetSort, "GlobalRequestlog")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns records from the table into a strongly typed dataset, filtered by the fields in the aspParams array; string values are compared with LIKE, all other values with =.
	''' </summary>
	''' <param name="aspParams">Variable length array of SqlParameter objects containing field parameters for the filter</param>
	''' <returns>clsDsGlobalRequestlog: strongly typed dataset</returns>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog

		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetDataSetLike = New clsDsGlobalRequestlog
						sdaAdapter.Fill(GetDataSetLike, "GlobalRequestlog")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns records from the table into a strongly typed dataset using the specified sort order, filtered by the fields in the aspParams array; string values are compared with LIKE, all other values with =.
	''' </summary>
	''' <param name="strOrderBy">Field list to sort by including sort order e.g. "[GlobalRequestlog].[RequestID] DESC"</param>
	''' <param name="aspParams">Variable length array of SqlParameter objects containing field parameters for the filter</param>
	''' <returns>clsDsGlobalRequestlog: strongly typed dataset</returns>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog

		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			strSQL &= " ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetDataSetLikeSort = New clsDsGlobalRequestlog
						sdaAdapter.Fill(GetDataSetLikeSort, "GlobalRequestlog")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region " GetRecord "

	''' <summary>
	''' Returns a strongly typed dataset containing all records
	''' </summary>
	''' <returns>clsDsGlobalRequestlog: strongly typed dataset</returns>
	Friend Shared Function GetRecord() As clsDsGlobalRequestlog

		' This returns every row of the table, the same result as GetDataSet().
		Try
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsGlobalRequestlog
						sdaAdapter.Fill(GetRecord, "GlobalRequestlog")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetRecord: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns the records whose fields equal every parameter value in aspParams, with no sort
	''' order. With no parameters it returns all rows.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog

		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsGlobalRequestlog
						sdaAdapter.Fill(GetRecord, "GlobalRequestlog")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetRecord: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns the records matching aspParams, with no sort order. String values are compared with
	''' LIKE and all other values with =.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog

		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsGlobalRequestlog
						sdaAdapter.Fill(GetRecordLike, "GlobalRequestlog")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetRecord: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region " GetDataRow "

	''' <summary>
	''' Fill a datarow with the first record selected from the database.
	''' </summary>
	''' <param name="scConnection">Current open SQL connection.</param>
	''' <returns>clsDrGlobalRequestlog: strongly typed datarow</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrGlobalRequestlog

		' Stays Nothing unless a row is found, and is returned after the Try block.
		Dim drReturn As clsDrGlobalRequestlog = Nothing

		Try
			' No WHERE or ORDER BY is applied, so the "first" row is whichever row the server
			' returns first. Any row may come back, and the result can differ between calls.
			Dim strSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			' The caller owns scConnection and it is neither opened nor closed here.
			' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, but
			' leaves an already open connection open.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDtGlobalRequestlog
						sdaAdapter.Fill(dt)
						' An empty table leaves drReturn as Nothing, so callers must check for
						' Nothing before reading fields.
						If dt.Rows.Count > 0 Then
							drReturn = CType(dt.Rows(0), clsDrGlobalRequestlog)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataRow: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try

		Return drReturn

	End Function

#End Region

#End Region

End Class
