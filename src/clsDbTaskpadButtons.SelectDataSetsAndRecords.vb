' Reads rows of the TaskpadButtons table into a new clsDsTaskpadButtons dataset. Rows can be
' filtered by equality or LIKE clauses built from SqlParameter names, and sorted by an ORDER BY
' expression that must first match a regular expression. Every method opens its own connection
' from Settings.RmsConnectionString, runs one SELECT of the same fifteen columns with a 15-second
' timeout, fills the table named "TaskpadButtons" and closes the connection, so no state is shared
' beyond the pattern constant. Parameter values go to the server as bound parameters, while column
' names and the sort text are placed in the SQL string. Any failure other than a thread abort
' comes back as an ApplicationException whose inner exception is the original.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTaskpadButtons

	''' <summary>
	''' Accepts one or more comma-separated sort items, matched case-insensitively. Each item is a
	''' bare word or a bracketed name of word characters and spaces, optionally qualified by one
	''' dotted prefix and optionally followed by ASC or DESC. For example "[ButtonIndex] DESC,
	''' dbo.ID" matches, but "a.b.c", an empty string, or text containing a semicolon, quote or
	''' parenthesis does not.
	''' </summary>
	Private Const c_strSafeOrderByPattern As String = "^\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))?(\s+(ASC|DESC))?(\s*,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))?(\s+(ASC|DESC))?)*\s*$"

#Region " GetDataSet() functions "
	''' <summary>
	''' Returns every row with no WHERE or ORDER BY, so the row order is whatever the server
	''' produces.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsTaskpadButtons

		Try
			Const strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					Using adpDb As New SqlDataAdapter(cmDb)
						GetDataSet = New clsDsTaskpadButtons
						' The assignment to the function name is the return value. If Fill throws,
						' the exception propagates and no partly filled dataset is returned.
						adpDb.Fill(GetDataSet, "TaskpadButtons")
					End Using
				End Using
				' The Using block disposes the connection even when Fill throws, so this Close is
				' reached only on success.
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort is not wrapped by the general handler below.
			Throw
		Catch ex As Exception
			' Wraps every other error, including the ApplicationException thrown for a bad sort or
			' parameter name inside this Try, so callers see this prefix in front of that message.
			Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Same as GetDataSet() but sorted by strOrderBy. A Nothing strOrderBy makes Regex.IsMatch
	''' throw ArgumentNullException, which ends up wrapped like any other error.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTaskpadButtons

		Try
			' The check runs before any connection is opened, so a rejected expression never
			' reaches the server.
			If Not Regex.IsMatch(strOrderBy, c_strSafeOrderByPattern, RegexOptions.IgnoreCase) Then _
			  Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] ORDER BY " & strOrderBy
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					Using adpDb As New SqlDataAdapter(cmDb)
						GetDataSetSort = New clsDsTaskpadButtons
						adpDb.Fill(GetDataSetSort, "TaskpadButtons")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Filters by equality on one column per parameter, with all clauses joined by AND.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' The column name is derived from the parameter name, so a name without "@" could
				' not be bound to the command and is rejected.
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' For example, a parameter named "@TaskpadID" yields "[TaskpadID] = @TaskpadID".
				' Trim removes "@" from both ends of the name.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			' With an empty parameter array no WHERE is added and every row is returned.
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					' The same SqlParameter objects the caller passed are attached to this
					' command, binding each value to the placeholder named in the WHERE text.
					cmDb.Parameters.AddRange(aspParams)
					Using adpDb As New SqlDataAdapter(cmDb)
						GetDataSet = New clsDsTaskpadButtons
						adpDb.Fill(GetDataSet, "TaskpadButtons")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the equality filter of GetDataSet(ParamArray) with a validated ORDER BY.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) _
	  As clsDsTaskpadButtons

		Try
			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The sort expression is checked only after the WHERE loop, so a bad parameter name is
			' reported before a bad sort expression.
			If Not Regex.IsMatch(strOrderBy, c_strSafeOrderByPattern, RegexOptions.IgnoreCase) Then _
			  Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' ORDER BY must follow WHERE in the SQL text, which is why it is appended last.
			strSql &= " ORDER BY " & strOrderBy
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using adpDb As New SqlDataAdapter(cmDb)
						GetDataSetSort = New clsDsTaskpadButtons
						adpDb.Fill(GetDataSetSort, "TaskpadButtons")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Like GetDataSet(ParamArray), except that string-valued parameters are compared with LIKE.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Wildcards are not added here: a value of "Save" matches only exactly "Save",
				' while "%Save%" matches any value containing it.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Values that are not strings, including Nothing and DBNull, use equality.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using adpDb As New SqlDataAdapter(cmDb)
						GetDataSetLike = New clsDsTaskpadButtons
						adpDb.Fill(GetDataSetLike, "TaskpadButtons")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the LIKE or equality filter of GetDataSetLike with a validated ORDER BY appended
	''' after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() _
	  As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			If Not Regex.IsMatch(strOrderBy, c_strSafeOrderByPattern, RegexOptions.IgnoreCase) Then _
			  Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			strSql &= " ORDER BY " & strOrderBy
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using adpDb As New SqlDataAdapter(cmDb)
						GetDataSetLikeSort = New clsDsTaskpadButtons
						adpDb.Fill(GetDataSetLikeSort, "TaskpadButtons")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Filters on the ID column with a bound integer. When no row has that ID the dataset comes
	''' back with an empty table rather than an error.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTaskpadButtons

		Try
			Const strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID"
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument.
					cmDb.Parameters.AddWithValue("@ID", intID)
					Using adpDb As New SqlDataAdapter(cmDb)
						GetDataSet = New clsDsTaskpadButtons
						adpDb.Fill(GetDataSet, "TaskpadButtons")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Sorting by ID alone is also allowed here. The sort text is still validated before being
	''' appended after the fixed WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTaskpadButtons

		Try
			If Not Regex.IsMatch(strOrderBy, c_strSafeOrderByPattern, RegexOptions.IgnoreCase) Then _
			  Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddWithValue("@ID", intID)
					Using adpDb As New SqlDataAdapter(cmDb)
						GetDataSetSort = New clsDsTaskpadButtons
						adpDb.Fill(GetDataSetSort, "TaskpadButtons")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Runs the same query as GetDataSet(intID). Only the prefix of the error message differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTaskpadButtons

		Try
			Const strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID"
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddWithValue("@ID", intID)
					Using adpDb As New SqlDataAdapter(cmDb)
						GetRecord = New clsDsTaskpadButtons
						adpDb.Fill(GetRecord, "TaskpadButtons")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpadButtons.GetRecord: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Uses the same equality filter as GetDataSet(ParamArray). Nothing limits the result to one
	''' row, so several rows come back when the filter matches several rows.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using adpDb As New SqlDataAdapter(cmDb)
						GetRecord = New clsDsTaskpadButtons
						adpDb.Fill(GetRecord, "TaskpadButtons")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpadButtons.GetRecord: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Uses the same string-LIKE or equality filter as GetDataSetLike, with the GetRecord error
	''' prefix. A LIKE pattern with wildcards can return any number of rows.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then _
				  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using adpDb As New SqlDataAdapter(cmDb)
						GetRecordLike = New clsDsTaskpadButtons
						adpDb.Fill(GetRecordLike, "TaskpadButtons")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Named after GetRecord, so an error from this method carries the same prefix as the
			' GetRecord overloads.
			Throw New ApplicationException("clsDbTaskpadButtons.GetRecord: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
