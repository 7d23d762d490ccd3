' Reads rows of the Report table from SQL Server and returns them as a single row, a table or a
' data set; the overload chosen decides the filter and the sort. Each method takes the same path.
' It builds a SELECT of the six Report columns and may add a WHERE built from parameter names and
' an ORDER BY from caller text. It then opens a new connection from
' modDeclarations.Settings.RmsConnectionString and fills through a SqlDataAdapter with a 15-second
' timeout. No state is shared between calls, and every failure except a thread abort is rethrown
' as an ApplicationException with the original as inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReport

	''' <summary>
	''' Returns the first Report row that matches every parameter, or Nothing when none match. With
	''' no parameters it returns the first row of the whole unordered table, so the server decides
	''' which row that is. String values are matched with LIKE, so the caller puts any % or _
	''' wildcards in the value itself.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrReport
	Dim drData As clsDrReport = Nothing
	Try
		' Each entry becomes one "[column] op @name" clause, and the entries are joined with AND,
		' so every condition must hold.
		Dim alstConstraints As New Collections.Generic.List(Of String)
		Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report]"
		For Each spParam As SqlParameter In aspParams
			' The column name is taken from the parameter name, so the name must be "@" followed
			' by a Report column. A name without the "@" is rejected before any connection is
			' opened.
			If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			' Only a String value chooses LIKE; a number, date, Nothing or DBNull takes the
			' equality branch.
			If (TypeOf (spParam.Value) Is String) Then
				' Trim strips "@" from both ends, so "@ReportFilename" with value "inv%" yields
				' "[ReportFilename] LIKE @ReportFilename". The value itself travels as a parameter
				' and is not spliced into the text.
				alstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
			Else
				alstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			End If
		Next spParam
		' Example: parameters @StoreID and @Description give " WHERE [StoreID] = @StoreID AND
		' [Description] LIKE @Description"; with none, the statement stays unfiltered.
		If alstConstraints.Count > 0 Then strSQL &= " WHERE " & Strings.Join(alstConstraints.ToArray, " AND ")
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				' Seconds the server gets before the fill fails with a timeout, which the catch
				' below wraps.
				sqlCmd.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command. ADO.NET lets a
				' parameter belong to only one parameter collection, so callers build new
				' parameters for each call.
				sqlCmd.Parameters.AddRange(aspParams)
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					Using dt As New clsDtReport
						sqlDa.Fill(dt)
						' Only the first row is kept; any further matches are discarded.
						If (dt.Rows.Count > 0) Then drData = dt.Rows(0)
					End Using
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		' A thread abort is passed on as it is, so it is not buried inside the wrapping exception
		' below.
		Throw
	Catch ex As Exception
		' Wraps every other failure, including the missing-'@' check above, and keeps the original
		' as InnerException.
		Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return drData
	End Function

	''' <summary>
	''' Looks up a Report row by its ID and returns it, or Nothing when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Integer
	) As clsDrReport
	Dim drData As clsDrReport = Nothing
	Try
		Dim strSQL As String = _
		 "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report] WHERE [ID] = @ID"
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				sqlCmd.Parameters.AddWithValue("@ID", intID)
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					Using dt As New clsDtReport
						sqlDa.Fill(dt)
						' If several rows share the ID, only the first is returned.
						If dt.Rows.Count > 0 Then drData = dt.Rows(0)
					End Using
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataRow: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return drData
	End Function

	''' <summary>
	''' Returns every Report row, unfiltered and in server order. An empty Report table gives a
	''' table with no rows, not Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(
	) As clsDtReport
	Dim dt As clsDtReport
	Try
		Dim strSQL As String = _
		 "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report]"
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					' dt is assigned only here, but every path that skips this line throws, so the
					' Return never sees an unset value.
					dt = New clsDtReport
					sqlDa.Fill(dt)
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return dt
	End Function

	''' <summary>
	''' strOrderBy is appended as written, so it must be valid ORDER BY text over Report columns,
	''' such as "[ReportFilename] DESC". An empty string leaves a bare ORDER BY, and the server
	''' rejects the query.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String
	) As clsDtReport
	Dim dt As clsDtReport
	Try
		Dim strSQL As String = _
		 "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report] ORDER BY " & strOrderBy
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					dt = New clsDtReport
					sqlDa.Fill(dt)
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return dt
	End Function

	''' <summary>
	''' Returns all Report rows whose columns equal the given parameter values. Unlike the Like
	''' variants, strings are compared with = as well, so wildcards are not expanded.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtReport
	Dim dt As clsDtReport
	Try
		Dim alstConstraints As New Collections.Generic.List(Of String)
		Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report]"
		For Each spParam As SqlParameter In aspParams
			If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			' Example: "@StoreID" with value 3 becomes "[StoreID] = @StoreID".
			alstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
		Next spParam
		If alstConstraints.Count > 0 Then strSQL &= " WHERE " & Strings.Join(alstConstraints.ToArray, " AND ")
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddRange(aspParams)
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					dt = New clsDtReport
					sqlDa.Fill(dt)
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return dt
	End Function

	''' <summary>
	''' Combines the equality filter with a sort from the caller; WHERE is built first because SQL
	''' requires it before ORDER BY.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtReport
	Dim dt As clsDtReport
	Try
		Dim alstConstraints As New Collections.Generic.List(Of String)
		Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report]"
		For Each spParam As SqlParameter In aspParams
			If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			alstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
		Next spParam
		If alstConstraints.Count > 0 Then strSQL &= " WHERE " & Strings.Join(alstConstraints.ToArray, " AND ")
		' Comes after the WHERE clause, or directly after FROM when no parameters were given.
		strSQL &= " ORDER BY " & strOrderBy
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddRange(aspParams)
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					dt = New clsDtReport
					sqlDa.Fill(dt)
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return dt
	End Function

	''' <summary>
	''' Table form of GetDataRowLike: strings are matched with LIKE and other values with =, and
	''' every matching row is kept, not only the first.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtReport
	Dim dt As clsDtReport
	Try
		Dim alstConstraints As New Collections.Generic.List(Of String)
		Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report]"
		For Each spParam As SqlParameter In aspParams
			If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			' Same type test as in GetDataRowLike; for an exact string match, call GetDataTable
			' instead.
			If (TypeOf (spParam.Value) Is String) Then
				alstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
			Else
				alstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			End If
		Next spParam
		If alstConstraints.Count > 0 Then strSQL &= " WHERE " & Strings.Join(alstConstraints.ToArray, " AND ")
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddRange(aspParams)
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					dt = New clsDtReport
					sqlDa.Fill(dt)
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return dt
	End Function

	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtReport
	Dim dt As clsDtReport
	Try
		Dim alstConstraints As New Collections.Generic.List(Of String)
		Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report]"
		For Each spParam As SqlParameter In aspParams
			If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			If (TypeOf (spParam.Value) Is String) Then
				alstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
			Else
				alstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			End If
		Next spParam
		If alstConstraints.Count > 0 Then strSQL &= " WHERE " & Strings.Join(alstConstraints.ToArray, " AND ")
		' Appended as written after the optional WHERE, under the same rules as in
		' GetDataTableSort.
		strSQL &= " ORDER BY " & strOrderBy
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddRange(aspParams)
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					dt = New clsDtReport
					sqlDa.Fill(dt)
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return dt
	End Function

	''' <summary>
	''' Returns a table of the rows whose ID equals intID. The table has no rows when no Report has
	''' that ID, so callers check Rows.Count rather than testing for Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(
	 ByVal intID As Integer) As clsDtReport
	Dim dt As clsDtReport
	Try
		Dim strSQL As String = _
		 "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report] WHERE [ID] = @ID"
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddWithValue("@ID", intID)
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					dt = New clsDtReport
					sqlDa.Fill(dt)
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return dt
	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer
	) As clsDtReport
	Dim dt As clsDtReport
	Try
		' The ID filter comes before the caller's ORDER BY text, which is appended as written.
		Dim strSQL As String = _
		 "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report] WHERE [ID] = @ID ORDER BY " & strOrderBy
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddWithValue("@ID", intID)
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					dt = New clsDtReport
					sqlDa.Fill(dt)
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return dt
	End Function

	''' <summary>
	''' Same query as the parameterless GetDataTable, but the rows land in a data set.
	''' </summary>
	Friend Shared Function GetDataSet(
	) As clsDsReport
	Dim ds As clsDsReport
	Try
		Dim strSQL As String = _
		 "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report]"
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					ds = New clsDsReport
					' The rows go into the data set's table named "Report"; by default Fill
					' creates that table when it is missing.
					sqlDa.Fill(ds, "Report")
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return ds
	End Function

	''' <summary>
	''' Data set form of GetDataTableSort; strOrderBy must be valid ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String
	) As clsDsReport
	Dim ds As clsDsReport
	Try
		Dim strSQL As String = _
		 "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report] ORDER BY " & strOrderBy
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					ds = New clsDsReport
					sqlDa.Fill(ds, "Report")
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return ds
	End Function

	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsReport
	Dim ds As clsDsReport
	Try
		Dim alstConstraints As New Collections.Generic.List(Of String)
		Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
		 "FROM [Report]"
		For Each spParam As SqlParameter In aspParams
			If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
			alstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
		Next spParam
		If alstConstraints.Count > 0 Then strSQL &= " WHERE " & Strings.Join(alstConstraints.ToArray, " AND ")
		Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			sqlConn.Open()
			Using sqlCmd As New SqlCommand(strSQL, sqlConn)
				sqlCmd.CommandTimeout = 15
				sqlCmd.Parameters.AddRange(aspParams)
				Using sqlDa As New SqlDataAdapter(sqlCmd)
					ds = New clsDsReport
					' Rows fill the "Report" table of the data set, as in GetDataSet.
					sqlDa.Fill(ds, "Report")
				End Using
			End Using
			sqlConn.Close()
		End Using
	Catch ex As Threading.ThreadAbortException
		Throw
	Catch ex As Exception
		Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
	End Try
	Return ds
	End Function

End Class
