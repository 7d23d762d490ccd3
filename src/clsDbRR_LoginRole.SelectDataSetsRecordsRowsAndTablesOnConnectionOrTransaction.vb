' Reads rows of the RR_LoginRole table (LoginID, AppID, RoleID) into typed datasets, typed tables
' or single typed rows over a SqlConnection the caller supplies, and the row and table methods
' also take a SqlTransaction. Each method builds one SELECT, sets a 15-second command timeout and
' fills a result through a SqlDataAdapter, disposing the command and adapter before returning.
' Filters come from fixed LoginID/AppID values or from SqlParameter arrays whose names, minus the
' leading @, become column names in an AND-joined WHERE clause. The adapter opens a closed
' connection only for the fill and leaves an already open one open. Any failure other than a
' thread abort is rethrown as an ApplicationException that keeps the original as InnerException.
Partial Friend NotInheritable Class clsDbRR_LoginRole

#Region "Select"

	''' <summary>
	''' Returns every row for one login and application as a typed dataset, ordered by strOrderBy.
	''' Only the two key values are sent as parameters, and the ordering text is pasted in as
	''' written.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intLoginID As Integer, ByVal intAppID As Integer) As clsDsRR_LoginRole
		Try
			' With strOrderBy "[RoleID] DESC" the command ends in "WHERE [LoginID] = @LoginID AND
			' [AppID] = @AppID ORDER BY [RoleID] DESC".
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] WHERE [LoginID] = @LoginID AND [AppID] = @AppID ORDER BY " & strOrderBy
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@LoginID", intLoginID)
				cmdSelect.Parameters.AddWithValue("@AppID", intAppID)
				' No transaction is attached to this command, so the connection must not have a
				' pending local transaction, or SqlClient refuses to run it.
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim ds As New clsDsRR_LoginRole
					' Filling under the name "RR_LoginRole" loads rows into the dataset table of
					' that name. A key with no rows still returns the dataset, with that table
					' empty.
					sdaAdapter.Fill(ds, "RR_LoginRole")
					Return ds
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
	End Function

	''' <summary>
	''' Looks up one login/application pair and wraps the result in a dataset rather than a row.
	''' Callers get an empty table, not Nothing, when the pair is absent.
	''' </summary>
	Friend Overloads Shared Function GetRecord(ByVal scConnection As sqlClient.SqlConnection, ByVal intLoginID As Integer, ByVal intAppID As Integer) As clsDsRR_LoginRole
		Try
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] WHERE [LoginID] = @LoginID AND [AppID] = @AppID"
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@LoginID", intLoginID)
				cmdSelect.Parameters.AddWithValue("@AppID", intAppID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim ds As New clsDsRR_LoginRole
					sdaAdapter.Fill(ds, "RR_LoginRole")
					Return ds
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetRecord: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
	End Function

	'Version that allows additional parameters to be added to WHERE clause
	Friend Overloads Shared Function GetRecord(ByVal scConnection As sqlClient.SqlConnection, ByVal ParamArray aspParams() As sqlClient.SqlParameter) As clsDsRR_LoginRole
		Try
			' Collects one condition per parameter, in the order given, before anything is sent to
			' the server.
			Dim lstParamList As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				' The name doubles as the column name, so the @ is required. This
				' ApplicationException is raised inside the Try, so the outer Catch wraps it again
				' with the GetRecord prefix.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes @ from both ends of the name, so "@AppID" becomes "[AppID] =
				' @AppID".
				lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With two parameters the SQL gains " WHERE [LoginID] = @LoginID AND [AppID] =
			' @AppID". With an empty array no WHERE is added and the whole table is read.
			If lstParamList.Count > 0 Then strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				' The caller's parameter objects themselves are attached. A SqlParameter can sit
				' in only one parameter collection, so pass new objects on each call.
				cmdSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim ds As New clsDsRR_LoginRole
					sdaAdapter.Fill(ds, "RR_LoginRole")
					Return ds
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetRecord: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
	End Function

	'Version that allows additional parameters to be added to WHERE clause
	Friend Overloads Shared Function GetRecordLike(ByVal scConnection As sqlClient.SqlConnection, ByVal ParamArray aspParams() As sqlClient.SqlParameter) As clsDsRR_LoginRole
		' Works like the ParamArray GetRecord, except that string values are matched with LIKE.
		Try
			Dim lstParamList As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice rests on the parameter's runtime Value, not on its SqlDbType. A Value
				' of "adm%" gives "[Name] LIKE @Name", while integers and DBNull keep "=".
				' Wildcards must be in the value itself; without them LIKE matches only the exact
				' text.
				If TypeOf spParam.Value Is String Then
					lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstParamList.Count > 0 Then strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim ds As New clsDsRR_LoginRole
					sdaAdapter.Fill(ds, "RR_LoginRole")
					Return ds
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetRecord: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
	End Function

	''' <summary>
	''' Reads the whole table and keeps only its first row. The transaction is attached to the
	''' command, so pass Nothing when the connection has no active transaction.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrRR_LoginRole
		' Stays Nothing unless the fill returns at least one row, so callers must test for
		' Nothing.
		Dim drResults As clsDrRR_LoginRole = Nothing
		Try
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					' The typed table is disposed here while the row taken from it is still
					' returned. The DirectCast below relies on this table type creating
					' clsDrRR_LoginRole rows.
					Using dt As New clsDtRR_LoginRole
						sdaAdapter.Fill(dt)
						If dt.Rows.Count > 0 Then drResults = DirectCast(dt.Rows(0), clsDrRR_LoginRole) ' Should only be one record, so just return the first one
					End Using
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
		' Returning after the Try lets the Nothing default cover the empty result.
		Return drResults
	End Function

	'Version that allows additional parameters to be added to WHERE clause
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As sqlClient.SqlParameter) As clsDrRR_LoginRole
		Dim drResults As clsDrRR_LoginRole = Nothing
		Try
			Dim lstParamList As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			' Builds "[column] = @column" for each parameter, rejecting any name without a leading
			' @.
			For Each spParam As sqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' An empty array leaves the query unfiltered, so the first row of the whole table
			' comes back.
			If lstParamList.Count > 0 Then strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Using dt As New clsDtRR_LoginRole
						sdaAdapter.Fill(dt)
						' Without an ORDER BY, which row comes first among several matches is up
						' to the server.
						If dt.Rows.Count > 0 Then drResults = DirectCast(dt.Rows(0), clsDrRR_LoginRole) ' Should only be one record, so just return the first one
					End Using
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
		Return drResults
	End Function

	'Version that allows additional parameters to be added to WHERE clause
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As sqlClient.SqlParameter) As clsDrRR_LoginRole
		Dim drResults As clsDrRR_LoginRole = Nothing
		Try
			Dim lstParamList As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As sqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' A string Value switches the condition to LIKE, so "%" and "_" in the value act
				' as wildcards.
				If TypeOf spParam.Value Is String Then
					lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstParamList.Count > 0 Then strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Using dt As New clsDtRR_LoginRole
						sdaAdapter.Fill(dt)
						' Only the first match is kept, so a broad LIKE pattern can silently pick
						' any one of several rows.
						If dt.Rows.Count > 0 Then drResults = DirectCast(dt.Rows(0), clsDrRR_LoginRole) ' Should only be one record, so just return the first one
					End Using
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
		Return drResults
	End Function

	''' <summary>
	''' Fetches the row for one login/application pair inside the given transaction, or Nothing when
	''' the pair has no row.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intLoginID As Integer, ByVal intAppID As Integer) As clsDrRR_LoginRole
		Dim drResults As clsDrRR_LoginRole = Nothing
		Try
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] WHERE [LoginID] = @LoginID AND [AppID] = @AppID"
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' AddWithValue with an Integer sends each key as an int parameter.
				cmdSelect.Parameters.AddWithValue("@LoginID", intLoginID)
				cmdSelect.Parameters.AddWithValue("@AppID", intAppID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Using dt As New clsDtRR_LoginRole
						sdaAdapter.Fill(dt)
						If dt.Rows.Count > 0 Then drResults = DirectCast(dt.Rows(0), clsDrRR_LoginRole) ' Should only be one record, so just return the first one
					End Using
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
		Return drResults
	End Function

	''' <summary>
	''' Returns every row of the table, read inside the given transaction.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtRR_LoginRole
		Try
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					' Unlike the GetDataRow methods, the table is not wrapped in Using, so it
					' stays alive and belongs to the caller once returned.
					Dim dt As New clsDtRR_LoginRole
					sdaAdapter.Fill(dt)
					Return dt
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
	End Function

	''' <summary>
	''' Whole-table read like GetDataTable, with strOrderBy pasted after ORDER BY as written.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtRR_LoginRole
		Try
			' A blank strOrderBy leaves "ORDER BY " with nothing after it. The server then rejects
			' the statement, and the error reaches the caller wrapped in the ApplicationException.
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] ORDER BY " & strOrderBy
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dt As New clsDtRR_LoginRole
					sdaAdapter.Fill(dt)
					Return dt
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
	End Function

	'Version that allows additional parameters to be added to WHERE clause
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As sqlClient.SqlParameter) As clsDtRR_LoginRole
		Try
			Dim lstParamList As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Each parameter name becomes both the bracketed column and the placeholder that
				' binds its value.
				lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstParamList.Count > 0 Then strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' The parameter objects join this command's collection and cannot be reused in
				' another call.
				cmdSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dt As New clsDtRR_LoginRole
					sdaAdapter.Fill(dt)
					Return dt
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
	End Function

	'Version that allows additional parameters to be added to WHERE clause
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As sqlClient.SqlParameter) As clsDtRR_LoginRole
		' Combines the parameter filter with a caller-given ordering. The WHERE must be finished
		' before ORDER BY is appended.
		Try
			Dim lstParamList As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Builds one equality condition per parameter, exactly as GetDataTable does.
				lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstParamList.Count > 0 Then strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
			' With one parameter "@AppID" and strOrderBy "[RoleID]", the SQL becomes "SELECT ...
			' FROM [RR_LoginRole] WHERE [AppID] = @AppID ORDER BY [RoleID]". With no parameters
			' only the ORDER BY is added.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dt As New clsDtRR_LoginRole
					' Rows land in the typed table in the order the ORDER BY produced.
					sdaAdapter.Fill(dt)
					Return dt
				End Using
			End Using
		Catch exc As Threading.ThreadAbortException
			' Do not log thread abort exceptions
			Throw
		Catch exc As Exception
			' Wrap the exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & exc.Message, exc)
		End Try
	End Function

#End Region

End Class
