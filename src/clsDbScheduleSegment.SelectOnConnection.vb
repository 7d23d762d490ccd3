#Region " Option Statements "

Option Explicit On
Option Strict On
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

#End Region

Partial Friend NotInheritable Class clsDbScheduleSegment

	' This class provides functions for manipulation of database table 'ScheduleSegment'

#Region " Data Retrieval Components "

	''' <summary>
	''' Returns False for Nothing rather than throwing, so every Sort method reports a missing sort
	''' as an invalid sort expression.
	''' </summary>
	Private Shared Function IsSafeOrderBy(ByVal strOrderBy As String) As Boolean

		' Accepts only a comma separated list of column names, each optionally followed by ASC or DESC
		If strOrderBy Is Nothing Then Return False
		' The pattern admits one or more comma-separated items. Each item is an optional qualifier
		' and a column name made of word characters, with optional brackets, then an optional ASC
		' or DESC in any letter case. "StartDay DESC, [ScheduleSegment].[ID]" passes, but text
		' with a semicolon, quote, parenthesis, dash or function call fails. An empty or
		' all-white-space string also fails, because at least one word character is required.
		Return Regex.IsMatch(strOrderBy, "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase)

	End Function

	''' <summary>
	''' Each parameter name, without its '@', must be a column of ScheduleSegment.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrScheduleSegment

		' Retrieve and return a single row object
		' Expects normal (not LIKE) comparisons
		' Accepts multiple selection parameters
		' Multiple selection parameters are combined with AND

		Dim drScheduleSegment As clsDrScheduleSegment = Nothing

		Try
			' Build a list of search criteria
			Dim SearchList As New List(Of String)
			' Define SQL command and basic select statement
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
			' Validate parameters
			' Build parameter list
			For Each myParam As SqlParameter In aspParams
				If Not myParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
				End If
				' Word characters only after the '@', so the name can be placed inside brackets as
				' a column name below. The StartsWith check above only gives a plainer message for
				' the commonest mistake.
				If Not Regex.IsMatch(myParam.ParameterName, "^@\w+$") Then
					Throw New System.ApplicationException("Invalid parameter name. Parameter: " & myParam.ParameterName)
				End If
				' The column name comes from the parameter name, so each parameter must be named
				' after a column: "@ScheduleID" becomes "[ScheduleID] = @ScheduleID". The check
				' above allows only one '@', at the start, so Trim removes just that one.
				SearchList.Add("[" & myParam.ParameterName.Trim("@"c) & "] = " & myParam.ParameterName)
			Next
			' With no parameters there is no WHERE clause, and the first row of the whole table is
			' returned. With no ORDER BY, which row that is is not fixed.
			If SearchList.Count > 0 Then
				mySelectQuery &= " WHERE " & Join(SearchList.ToArray, " AND ")
			End If
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				' Fifteen seconds per query. On expiry SqlClient raises a SqlException, which the
				' catch below wraps.
				cmdSelect.CommandTimeout = 15
				' Attach parameters
				cmdSelect.Parameters.AddRange(aspParams)
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					' Use a temporary table
					Using dtScheduleSegment As New clsDtScheduleSegment
						' Fill opens the connection if it is closed and closes it again
						' afterwards. An already open connection is left open, so callers may pass
						' either.
						daScheduleSegment.Fill(dtScheduleSegment)
						If dtScheduleSegment.Rows.Count > 0 Then
							' Only the first matching row is kept and further matches are dropped.
							' The cast needs clsDtScheduleSegment to create rows of type
							' clsDrScheduleSegment; otherwise it fails and is wrapped below.
							drScheduleSegment = CType(dtScheduleSegment.Rows(0), clsDrScheduleSegment)
						End If
					End Using
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			' Every other failure is wrapped once more, including the parameter-name exceptions
			' thrown inside this Try. The original stays in InnerException and its message is
			' appended.
			Throw New ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		' Nothing when no row matched, so callers must test for it.
		Return (drScheduleSegment)

	End Function

	''' <summary>
	''' Parameter names follow the same rules as GetDataRow, and Nothing is returned when nothing
	''' matches.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrScheduleSegment

		' Retrieve and return a single row object
		' Selects LIKE() comparisons for String parameters
		' Accepts multiple selection parameters
		' Multiple selection parameters are combined with AND

		Dim drScheduleSegment As clsDrScheduleSegment = Nothing

		Try
			' Build a list of search criteria
			Dim SearchList As New List(Of String)
			' Define SQL command and basic select statement
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
			' Validate parameters
			' Build parameter list
			For Each myParam As SqlParameter In aspParams
				If Not myParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
				End If
				If Not Regex.IsMatch(myParam.ParameterName, "^@\w+$") Then
					Throw New System.ApplicationException("Invalid parameter name. Parameter: " & myParam.ParameterName)
				End If
				' Only values whose runtime type is String use LIKE, so the caller puts any % or _
				' wildcards into the value itself. Numbers, dates and Nothing values are compared
				' with =.
				If TypeOf (myParam.Value) Is String Then
					SearchList.Add("[" & myParam.ParameterName.Trim("@"c) & "] LIKE " & myParam.ParameterName)
				Else
					SearchList.Add("[" & myParam.ParameterName.Trim("@"c) & "] = " & myParam.ParameterName)
				End If
			Next
			If SearchList.Count > 0 Then
				mySelectQuery &= " WHERE " & Join(SearchList.ToArray, " AND ")
			End If
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				' Attach parameters
				cmdSelect.Parameters.AddRange(aspParams)
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					' Use a temporary table
					Using dtScheduleSegment As New clsDtScheduleSegment
						daScheduleSegment.Fill(dtScheduleSegment)
						' Only the first row is kept, and no match gives Nothing.
						If dtScheduleSegment.Rows.Count > 0 Then
							drScheduleSegment = CType(dtScheduleSegment.Rows(0), clsDrScheduleSegment)
						End If
					End Using
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (drScheduleSegment)

	End Function

	''' <summary>
	''' Returns Nothing when no row has this ID, unlike the table overload, which returns an empty
	''' table.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrScheduleSegment

		' Retrieve and return a single row object for the specified record

		Dim drScheduleSegment As clsDrScheduleSegment = Nothing

		Try
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID"
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer, so @ID is sent as int.
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					' Use a temporary table
					Using dtScheduleSegment As New clsDtScheduleSegment
						daScheduleSegment.Fill(dtScheduleSegment)
						' Only the first row is kept, and no match gives Nothing.
						If dtScheduleSegment.Rows.Count > 0 Then
							drScheduleSegment = CType(dtScheduleSegment.Rows(0), clsDrScheduleSegment)
						End If
					End Using
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (drScheduleSegment)

	End Function

	''' <summary>
	''' A new table is built on each call and is not disposed here, so the caller disposes it.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtScheduleSegment

		' Retrieve and return a new DataTable object containing all records
		Dim dtScheduleSegment As clsDtScheduleSegment

		Try
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					' Created here and handed to the caller. On failure the exception leaves
					' before the unassigned variable could be returned.
					dtScheduleSegment = New clsDtScheduleSegment
					daScheduleSegment.Fill(dtScheduleSegment)
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (dtScheduleSegment)

	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtScheduleSegment

		' Retrieve and return a new DataTable object containing all records
		Dim dtScheduleSegment As clsDtScheduleSegment

		Try
			' Checked before the query is built, so Nothing or an empty sort string throws.
			' Callers that need no sort use GetDataTable instead.
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New System.ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			' strOrderBy is pasted into the SQL text rather than sent as a parameter, so the
			' IsSafeOrderBy check above is all that stands between the caller's text and the
			' statement. Column names are not checked against the table, so an unknown one fails
			' at the server and comes back wrapped as an ApplicationException.
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment] ORDER BY " & strOrderBy
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					dtScheduleSegment = New clsDtScheduleSegment
					daScheduleSegment.Fill(dtScheduleSegment)
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (dtScheduleSegment)

	End Function

	''' <summary>
	''' Same parameter rules as GetDataRow. Every matching row is returned, in no fixed order.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtScheduleSegment

		' Retrieve and return a new DataTable object containing records that match the specified parameters
		' Expects normal (not LIKE) comparisons
		' Accepts multiple selection parameters
		' Multiple selection parameters are combined with AND
		Dim dtScheduleSegment As clsDtScheduleSegment

		Try
			' Build a list of search criteria
			Dim SearchList As New List(Of String)
			' Define SQL command and basic select statement
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
			' Validate parameters
			' Build parameter list
			For Each myParam As SqlParameter In aspParams
				If Not myParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
				End If
				If Not Regex.IsMatch(myParam.ParameterName, "^@\w+$") Then
					Throw New System.ApplicationException("Invalid parameter name. Parameter: " & myParam.ParameterName)
				End If
				SearchList.Add("[" & myParam.ParameterName.Trim("@"c) & "] = " & myParam.ParameterName)
			Next
			' With no parameters no WHERE clause is added and every row is returned.
			If SearchList.Count > 0 Then
				mySelectQuery &= " WHERE " & Join(SearchList.ToArray, " AND ")
			End If
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				' Attach parameters
				cmdSelect.Parameters.AddRange(aspParams)
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					dtScheduleSegment = New clsDtScheduleSegment
					daScheduleSegment.Fill(dtScheduleSegment)
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (dtScheduleSegment)

	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtScheduleSegment

		' Retrieve and return a new DataTable object containing records that match the specified parameters
		' Orders returned records according to strOrderBy
		' Expects normal (not LIKE) comparisons
		' Accepts multiple selection parameters
		' Multiple selection parameters are combined with AND
		Dim dtScheduleSegment As clsDtScheduleSegment

		Try
			' Build a list of search criteria
			Dim SearchList As New List(Of String)
			' Define SQL command and basic select statement
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
			' Validate parameters
			' Build parameter list
			For Each myParam As SqlParameter In aspParams
				If Not myParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
				End If
				If Not Regex.IsMatch(myParam.ParameterName, "^@\w+$") Then
					Throw New System.ApplicationException("Invalid parameter name. Parameter: " & myParam.ParameterName)
				End If
				SearchList.Add("[" & myParam.ParameterName.Trim("@"c) & "] = " & myParam.ParameterName)
			Next
			If SearchList.Count > 0 Then
				mySelectQuery &= " WHERE " & Join(SearchList.ToArray, " AND ")
			End If
			' The sort text is checked after the WHERE clause is built but before any command is
			' created, so a rejected sort never reaches the server.
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New System.ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			mySelectQuery &= " ORDER BY " & strOrderBy
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				' Attach parameters
				cmdSelect.Parameters.AddRange(aspParams)
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					dtScheduleSegment = New clsDtScheduleSegment
					daScheduleSegment.Fill(dtScheduleSegment)
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (dtScheduleSegment)

	End Function

	''' <summary>
	''' String values must carry their own wildcards, as in GetDataRowLike.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtScheduleSegment

		' Retrieve and return a new DataTable object containing records that match the specified parameters
		' Selects LIKE() comparisons for String parameters
		' Accepts multiple selection parameters
		' Multiple selection parameters are combined with AND
		Dim dtScheduleSegment As clsDtScheduleSegment

		Try
			' Build a list of search criteria
			Dim SearchList As New List(Of String)
			' Define SQL command and basic select statement
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
			' Validate parameters
			' Build parameter list
			For Each myParam As SqlParameter In aspParams
				If Not myParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
				End If
				If Not Regex.IsMatch(myParam.ParameterName, "^@\w+$") Then
					Throw New System.ApplicationException("Invalid parameter name. Parameter: " & myParam.ParameterName)
				End If
				If TypeOf (myParam.Value) Is String Then
					SearchList.Add("[" & myParam.ParameterName.Trim("@"c) & "] LIKE " & myParam.ParameterName)
				Else
					SearchList.Add("[" & myParam.ParameterName.Trim("@"c) & "] = " & myParam.ParameterName)
				End If
			Next
			' With no parameters every row is returned.
			If SearchList.Count > 0 Then
				mySelectQuery &= " WHERE " & Join(SearchList.ToArray, " AND ")
			End If
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				' Attach parameters
				cmdSelect.Parameters.AddRange(aspParams)
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					dtScheduleSegment = New clsDtScheduleSegment
					daScheduleSegment.Fill(dtScheduleSegment)
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (dtScheduleSegment)

	End Function

	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtScheduleSegment

		' Retrieve and return a new DataTable object containing records that match the specified parameters
		' Orders returned records according to strOrderBy
		' Selects LIKE() comparisons for String parameters
		' Accepts multiple selection parameters
		' Multiple selection parameters are combined with AND
		Dim dtScheduleSegment As clsDtScheduleSegment

		Try
			' Build a list of search criteria
			Dim SearchList As New List(Of String)
			' Define SQL command and basic select statement
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
			' Validate parameters
			' Build parameter list
			For Each myParam As SqlParameter In aspParams
				If Not myParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
				End If
				If Not Regex.IsMatch(myParam.ParameterName, "^@\w+$") Then
					Throw New System.ApplicationException("Invalid parameter name. Parameter: " & myParam.ParameterName)
				End If
				If TypeOf (myParam.Value) Is String Then
					SearchList.Add("[" & myParam.ParameterName.Trim("@"c) & "] LIKE " & myParam.ParameterName)
				Else
					SearchList.Add("[" & myParam.ParameterName.Trim("@"c) & "] = " & myParam.ParameterName)
				End If
			Next
			If SearchList.Count > 0 Then
				mySelectQuery &= " WHERE " & Join(SearchList.ToArray, " AND ")
			End If
			' Same sort rule as GetDataTableSort: invalid text throws before any command is
			' created.
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New System.ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			mySelectQuery &= " ORDER BY " & strOrderBy
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				' Attach parameters
				cmdSelect.Parameters.AddRange(aspParams)
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					dtScheduleSegment = New clsDtScheduleSegment
					daScheduleSegment.Fill(dtScheduleSegment)
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (dtScheduleSegment)

	End Function

	''' <summary>
	''' Returns an empty table, not Nothing, when no row has this ID.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtScheduleSegment

		' Retrieve and return a new DataTable object containing the specified record
		Dim dtScheduleSegment As clsDtScheduleSegment

		Try
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID"
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					dtScheduleSegment = New clsDtScheduleSegment
					daScheduleSegment.Fill(dtScheduleSegment)
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (dtScheduleSegment)

	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtScheduleSegment

		' Retrieve and return a new DataTable object containing the specified record
		' Orders returned records according to strOrderBy
		Dim dtScheduleSegment As clsDtScheduleSegment

		Try
			' Checked before the ID filter and sort are joined into one statement.
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New System.ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					dtScheduleSegment = New clsDtScheduleSegment
					daScheduleSegment.Fill(dtScheduleSegment)
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (dtScheduleSegment)

	End Function

	''' <summary>
	''' A new DataSet is built on each call, so the caller owns and disposes it.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsScheduleSegment

		Dim dsScheduleSegment As clsDsScheduleSegment

		Try
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					dsScheduleSegment = New clsDsScheduleSegment
					' Fill loads into the DataSet table named "ScheduleSegment", creating it if
					' the DataSet has none by that name. Code reading the result must use that
					' name.
					daScheduleSegment.Fill(dsScheduleSegment, "ScheduleSegment")
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (dsScheduleSegment)

	End Function

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsScheduleSegment

		Dim dsScheduleSegment As clsDsScheduleSegment

		Try
			' Same sort rule as the other Sort methods, checked before the statement is built.
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New System.ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			Dim mySelectQuery As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment] ORDER BY " & strOrderBy
			Using cmdSelect As New SqlCommand(mySelectQuery, scConnection)
				cmdSelect.CommandTimeout = 15
				Using daScheduleSegment As New SqlDataAdapter(cmdSelect)
					dsScheduleSegment = New clsDsScheduleSegment
					' Same table name as GetDataSet, so readers of either result look up
					' "ScheduleSegment".
					daScheduleSegment.Fill(dsScheduleSegment, "ScheduleSegment")
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A ThreadAbortException occurs when a call to Response.End is placed in a Try block. We know the reason for this,
			' so there is no need to handle it as an error.
			' Reraise the exception to be compliant with standard ASP .NET error handling mechanism.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & exError.Message, exError)
		End Try

		Return (dsScheduleSegment)

	End Function

#End Region

End Class
