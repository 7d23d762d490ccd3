' Reads rows of the RRTouch_VersionHistory table through a connection and transaction supplied by
' the caller, and returns them as a typed data table or a typed data set filled by a
' SqlDataAdapter. The overloads differ only in filtering: no filter, a single ID, equality on each
' SqlParameter whose name without "@" is taken as a column name, or LIKE for string-valued
' parameters. The sort variants pass the ORDER BY text through CheckVersionHistoryOrderBy before
' joining it into the SQL. Every method uses a 15-second command timeout, rethrows
' ThreadAbortException unchanged, and wraps any other failure in an ApplicationException that
' names the table and keeps the original as the inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRRTouch_VersionHistory

	''' <summary>
	''' Whitelists the ORDER BY text, because callers pass it in and it is joined into the SQL as
	''' raw text. The pattern accepts a comma-separated list of the five selected columns. Each
	''' column may be in brackets and may be followed by ASC or DESC, in any letter case. For
	''' example, "[Date] desc, ID" passes, while "Name", "Date; DROP" and "" all throw, since at
	''' least one column name is required.
	''' </summary>
	Private Shared Sub CheckVersionHistoryOrderBy(strOrderBy As String)
		' The Nothing test comes first, so a null order gives the same ApplicationException as a
		' bad one instead of an ArgumentNullException from Regex.IsMatch.
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|Version|Description|Date|DBTimeStamp)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|Version|Description|Date|DBTimeStamp)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid sort order: " & strOrderBy)
		End If
	End Sub

	#Region "GetDataTable Methods"

	''' <summary>
	''' Returns every row of the table with no filter and no guaranteed order.
	''' </summary>
	Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDtRRTouch_VersionHistory

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' The timeout is in seconds; each method in this class uses the same value.
				sqCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(sqCommand)
					' The function name is used as the return variable, so if Fill throws, the new
					' table is abandoned and the caller gets only the wrapped exception.
					GetDataTable = New clsDtRRTouch_VersionHistory
					daAdapter.Fill(GetDataTable)
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			' This catch comes after the ThreadAbortException catch, so aborts are not wrapped.
			' Every other failure, including one raised inside the try, is re-raised as an
			' ApplicationException that keeps the original as InnerException.
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	''' <summary>
	''' The order is checked before any SQL is built, so rejected text never reaches the server. Its
	''' "Invalid sort order" exception is caught by the general handler below and arrives wrapped
	''' inside the retrieval-error message.
	''' </summary>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDtRRTouch_VersionHistory

		Try
			CheckVersionHistoryOrderBy(strOrderBy)
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]" & " ORDER BY " & strOrderBy
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataTableSort = New clsDtRRTouch_VersionHistory
					daAdapter.Fill(GetDataTableSort)
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDtRRTouch_VersionHistory

		Try
			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter, strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
			For Each spParam In aspParams
				' The same name is used twice: as the SQL placeholder, and, without its "@", as
				' the column name. Without the leading "@" it would not be a valid placeholder.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim("@"c) strips "@" from both ends of the name, so "@ID" becomes the column
				' "[ID]".
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' The WHERE keyword is added only when there is at least one condition, so an empty
			' list never produces a bare "WHERE".
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				' The caller's own parameter objects are attached to this command, so the values
				' bound match the placeholders written into the WHERE text above.
				sqCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataTable = New clsDtRRTouch_VersionHistory
					daAdapter.Fill(GetDataTable)
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	''' <summary>
	''' Combines the equality filter with a validated sort. The WHERE clause is completed first
	''' because ORDER BY must follow it in the SQL text.
	''' </summary>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDtRRTouch_VersionHistory

		Try
			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter, strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' Here the order is checked only after the filter loop, so a parameter with a bad name
			' is reported before a bad sort order.
			CheckVersionHistoryOrderBy(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				sqCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataTableSort = New clsDtRRTouch_VersionHistory
					daAdapter.Fill(GetDataTableSort)
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	Friend Shared Function GetDataTableLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDtRRTouch_VersionHistory

		Try
			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter, strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice depends on the runtime type of Value. Nothing or DBNull.Value is not
				' a String, so it falls to "=", which under SQL's default null handling matches no
				' rows.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				sqCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataTableLike = New clsDtRRTouch_VersionHistory
					daAdapter.Fill(GetDataTableLike)
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	''' <summary>
	''' Combines the LIKE/equality filter of GetDataTableLike with a validated ORDER BY that is
	''' appended after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDtRRTouch_VersionHistory

		Try
			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter, strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' The check runs after the filter loop, so any parameter-name error is raised first.
			CheckVersionHistoryOrderBy(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				sqCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataTableLikeSort = New clsDtRRTouch_VersionHistory
					daAdapter.Fill(GetDataTableLikeSort)
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	''' <summary>
	''' Filters on the ID column alone. The result holds every row with that ID, and is empty rather
	''' than Nothing when none match.
	''' </summary>
	Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtRRTouch_VersionHistory

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				' AddWithValue infers an int parameter type from the Integer argument, which
				' matches the placeholder in the fixed SQL text.
				sqCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataTable = New clsDtRRTouch_VersionHistory
					daAdapter.Fill(GetDataTable)
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	''' <summary>
	''' The ORDER BY is validated before the statement is built. It is appended after the fixed ID
	''' filter.
	''' </summary>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtRRTouch_VersionHistory

		Try
			CheckVersionHistoryOrderBy(strOrderBy)
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				sqCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataTableSort = New clsDtRRTouch_VersionHistory
					daAdapter.Fill(GetDataTableSort)
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	#End Region ' GetDataTable Methods

	#Region "GetDataSet Methods"

	''' <summary>
	''' Same query as the unfiltered GetDataTable, but the result is a typed data set. Rows go into
	''' its table named RRTouch_VersionHistory.
	''' </summary>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsRRTouch_VersionHistory

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataSet = New clsDsRRTouch_VersionHistory
					' Passing the table name makes Fill load the rows into the data set's table of
					' that name. If no table by that name exists, Fill creates a new one instead.
					daAdapter.Fill(GetDataSet, "RRTouch_VersionHistory")
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			' The message prefix names GetDataSet, so callers can tell data set failures from data
			' table ones.
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	''' <summary>
	''' Checks the order text before building the SQL, then fills the named table of a new typed
	''' data set in that order.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsRRTouch_VersionHistory

		Try
			CheckVersionHistoryOrderBy(strOrderBy)
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]" & " ORDER BY " & strOrderBy
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataSetSort = New clsDsRRTouch_VersionHistory
					daAdapter.Fill(GetDataSetSort, "RRTouch_VersionHistory")
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	''' <summary>
	''' Uses the same parameter-to-column equality filter as the matching GetDataTable overload.
	''' Each name must be "@" plus a column, and an empty ParamArray returns all rows.
	''' </summary>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDsRRTouch_VersionHistory

		Try
			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter, strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Strips "@" from both ends of the parameter name to form the bracketed column
				' name.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				sqCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataSet = New clsDsRRTouch_VersionHistory
					daAdapter.Fill(GetDataSet, "RRTouch_VersionHistory")
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	''' <summary>
	''' Filters by equality on each parameter, then appends the validated ORDER BY after the WHERE
	''' clause and fills the named table of a new typed data set.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDsRRTouch_VersionHistory

		Try
			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter, strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' The validation runs after the parameter loop, so a parameter-name error surfaces
			' before a bad sort order does.
			CheckVersionHistoryOrderBy(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy
			Using sqCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				sqCommand.CommandTimeout = 15
				sqCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(sqCommand)
					GetDataSetSort = New clsDsRRTouch_VersionHistory
					daAdapter.Fill(GetDataSetSort, "RRTouch_VersionHistory")
				End Using
			End Using
		Catch thrException As Threading.ThreadAbortException
			Throw ' Ignore thread aborts, as they may be part of the terminate function in the main form, when users elect to terminate script
		Catch thrException As Exception
			Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table """ & "RRTouch_VersionHistory" & """: " & thrException.Message, thrException)
		End Try

	End Function

	#End Region ' GetDataSet Methods

End Class
