' Reads rows of the HQMessage table into clsDtHQMessage or clsDsHQMessage over a SqlConnection
' that the caller supplies. Every query selects the same eleven columns. The variants add a WHERE
' clause built from the names of the SqlParameters passed in, an ORDER BY clause that
' CheckOrderByClause vets first, or both. The plain variants match each parameter with '=', while
' the Like variants use LIKE for string values so that the caller's wildcards take effect. Each
' method runs its command with a 15-second timeout and fills the result through
' SqlDataAdapter.Fill, and it wraps any failure in an ApplicationException that keeps the original
' as InnerException.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic

Partial Friend NotInheritable Class clsDbHQMessage

	''' <summary>
	''' Rejects sort clauses that are anything other than a comma-separated list of column names, each optionally followed by ASC or DESC.
	''' </summary>
	Private Shared Sub CheckOrderByClause(ByVal strOrderBy As String)
		' Each item is a plain or bracketed column name, optionally dotted, followed by an optional
		' ASC or DESC, so "[DateSent] DESC, [ID]" passes. Any other word, quotes, semicolons,
		' hyphens, parentheses and operators make it fail. A Nothing clause is not
		' tested at all.
		Dim strItem As String = "(?:\[[\w\s]*\]|\w+)(?:\.(?:\[[\w\s]*\]|\w+))*(?:\s+(?:ASC|DESC))?"
		' The outer group is optional, so an empty or all-blank clause also matches. The ^ and $
		' anchors force the whole string, not just part of it, to fit the list grammar. IgnoreCase
		' lets asc and Desc through as well as ASC and DESC.
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:" & strItem & "(?:\s*,\s*" & strItem & ")*)?\s*$", RegexOptions.IgnoreCase) Then
			' Every caller runs this check inside its own Try block, so this exception reaches
			' their callers wrapped once more under the caller's message prefix, with this one as
			' InnerException.
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If
	End Sub

	''' <summary>
	''' Returns a DataTable containing records from the table "HQMessage"
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtHQMessage
		Try
			' Collects one condition per parameter. They are joined with AND below, so a row is
			' returned only when every condition holds.
			Dim lstWhere As New List(Of String)
			Dim strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			For Each spParam As SqlParameter In aspParams
				' The name does double duty: with the '@' it is the placeholder in the SQL text,
				' and without it it is the column name. A name lacking the prefix cannot serve
				' both, so it is rejected before any command is built.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes '@' from both ends, so '@ToStoreID' yields '[ToStoreID] =
				' @ToStoreID'. The column comes from the parameter name alone, so it must name a
				' column of HQMessage, or the server rejects the statement when Fill runs.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters no WHERE is added and every row is returned. Two parameters,
			' @Status and @ToStoreID, give ' WHERE [Status] = @Status AND [ToStoreID] =
			' @ToStoreID'.
			If lstWhere.Count > 0 Then
				strCmd &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The sort clause is checked only after the WHERE text is built, so a bad parameter
			' name is reported before a bad sort clause.
			CheckOrderByClause(strOrderBy)
			' ORDER BY has to come after WHERE in T-SQL, so it is appended only once the filter is
			' complete.
			strCmd &= " ORDER BY " & strOrderBy

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				With cmdSelect
					' Seconds the command may run before SqlClient stops it with a timeout error,
					' which the Catch below wraps like any other failure.
					.CommandTimeout = 15
					' The caller's own SqlParameter objects are attached. A SqlParameter already
					' held by another SqlParameterCollection makes AddRange throw, so each call
					' needs parameters that are not attached to any other command.
					.Parameters.AddRange(aspParams)
				End With
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dtReturnTable As New clsDtHQMessage
					' Fill opens the connection if it is closed and closes it again afterwards,
					' and it leaves an already open connection open. The returned table is empty
					' when nothing matches.
					daSelect.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' ThreadAbortException is rethrown as is, so an aborting thread is not reported as a
			' data error by the handler below.
			Throw
		Catch ex As Exception
			' Every other failure, from a bad parameter name or sort clause to a SQL or connection
			' error, becomes an ApplicationException. Its message carries the original text, and
			' its InnerException keeps the original for its details and stack.
			Throw New ApplicationException("clsDbHQMessage.GetDataTable: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a DataTable containing records from the table "HQMessage" matching the "LIKE" criteria.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtHQMessage
		Try
			Dim lstWhere As New List(Of String)
			Dim strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			' Builds the WHERE text as GetDataTableSort does, but the operator depends on each
			' value's runtime type. No ORDER BY is added, so rows come in whatever order the
			' server returns them.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only a String value turns into LIKE. A value of Nothing, DBNull.Value, a number
				' or a date keeps '=', since TypeOf Nothing Is String is False.
				If TypeOf spParam.Value Is String Then
					' LIKE takes its pattern from the value, so the caller supplies any wildcards.
					' For example, '@Title' with value 'Re%' gives '[Title] LIKE @Title' and
					' matches titles starting with 'Re', while a value without % or _ matches only
					' the whole text.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Non-string values, such as a store number, are compared exactly.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strCmd &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				With cmdSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
				End With
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dtReturnTable As New clsDtHQMessage
					' The rows are filled straight into the clsDtHQMessage itself rather than into
					' a DataSet.
					daSelect.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbHQMessage.GetDataTable: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a DataTable containing records from the table "HQMessage" matching the "LIKE" criteria.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtHQMessage
		Try
			Dim lstWhere As New List(Of String)
			Dim strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			' Combines the LIKE rule of GetDataTableLike with the sorting of GetDataTableSort. The
			' filter is built first because the ORDER BY text must follow it.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strCmd &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' A rejected sort clause throws here, after all parameter names have passed, and the
			' Catch below rewraps it.
			CheckOrderByClause(strOrderBy)
			strCmd &= " ORDER BY " & strOrderBy

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				With cmdSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
				End With
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dtReturnTable As New clsDtHQMessage
					daSelect.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbHQMessage.GetDataTable: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Returns a DataSet containing all the records from the table "HQMessage"
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsHQMessage
		Try
			' A constant query with no WHERE and no ORDER BY, so it returns every row of HQMessage
			' in the order the server chooses.
			Const strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				cmdSelect.CommandTimeout = 15
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dsReturnSet As New clsDsHQMessage
					' The table name maps the result to the DataTable named HQMessage in the set,
					' and Fill creates a table of that name if the set has none.
					daSelect.Fill(dsReturnSet, "HQMessage")
					Return dsReturnSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbHQMessage.GetDataSet: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a DataSet containing all of the records from table "HQMessage"
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsHQMessage
		Try
			' Here the sort clause is vetted before the statement is built, since there is no
			' WHERE text to construct first.
			CheckOrderByClause(strOrderBy)
			Dim strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage] ORDER BY " & strOrderBy

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				cmdSelect.CommandTimeout = 15
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dsReturnSet As New clsDsHQMessage
					daSelect.Fill(dsReturnSet, "HQMessage")
					Return dsReturnSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbHQMessage.GetDataSet: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a DataSet containing records from the table "HQMessage" matching the search criteria.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsHQMessage
		Try
			Dim lstWhere As New List(Of String)
			Dim strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			' Builds the same equality filter as GetDataTableSort, but fills clsDsHQMessage and
			' adds no sort.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strCmd &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				With cmdSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
				End With
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dsReturnSet As New clsDsHQMessage
					daSelect.Fill(dsReturnSet, "HQMessage")
					Return dsReturnSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbHQMessage.GetDataSet: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a DataSet containing records from the table "HQMessage" matching the search criteria.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsHQMessage
		Try
			Dim lstWhere As New List(Of String)
			Dim strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Equality only: a string value here must equal the column exactly, and % or _ in
				' it are plain characters, unlike in GetDataSetLikeSort.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strCmd &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The sort is validated after the filter, so the ORDER BY lands after the WHERE. With
			' no parameters the statement is just the SELECT followed by ORDER BY.
			CheckOrderByClause(strOrderBy)
			strCmd &= " ORDER BY " & strOrderBy

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				With cmdSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
				End With
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dsReturnSet As New clsDsHQMessage
					daSelect.Fill(dsReturnSet, "HQMessage")
					Return dsReturnSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbHQMessage.GetDataSet: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a DataSet containing records from the table "HQMessage" matching the "LIKE" criteria.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsHQMessage
		Try
			Dim lstWhere As New List(Of String)
			Dim strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' String values use LIKE and all others use '='. For example, '@Title' set to
				' 'Re%' together with '@ToStoreID' set to 3 gives '[Title] LIKE @Title AND
				' [ToStoreID] = @ToStoreID'.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strCmd &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				With cmdSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
				End With
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dsReturnSet As New clsDsHQMessage
					daSelect.Fill(dsReturnSet, "HQMessage")
					Return dsReturnSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbHQMessage.GetDataSet: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a DataSet containing records from the table "HQMessage" matching the "LIKE" criteria.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsHQMessage
		Try
			Dim lstWhere As New List(Of String)
			Dim strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Chooses the operator per value type, as GetDataSetLike does, and the result is
				' then sorted below.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strCmd &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The sort clause is checked last, after every parameter name has passed, and is
			' appended after the WHERE text.
			CheckOrderByClause(strOrderBy)
			strCmd &= " ORDER BY " & strOrderBy

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				With cmdSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
				End With
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dsReturnSet As New clsDsHQMessage
					daSelect.Fill(dsReturnSet, "HQMessage")
					Return dsReturnSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbHQMessage.GetDataSet: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a DataSet containing all the records from the table "HQMessage"
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection) As clsDsHQMessage
		Try
			' Nothing here limits the result to one row, so every row of HQMessage is returned.
			' Only the method name in the error message differs from GetDataSet(SqlConnection).
			Const strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				cmdSelect.CommandTimeout = 15
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dsReturnSet As New clsDsHQMessage
					daSelect.Fill(dsReturnSet, "HQMessage")
					Return dsReturnSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbHQMessage.GetRecord: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a DataSet containing records from the table "HQMessage" matching the search criteria.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsHQMessage
		Try
			Dim lstWhere As New List(Of String)
			Dim strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			' Nothing here checks how many rows match, so the set holds every row that satisfies
			' all the conditions.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strCmd &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				With cmdSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
				End With
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dsReturnSet As New clsDsHQMessage
					daSelect.Fill(dsReturnSet, "HQMessage")
					Return dsReturnSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' All three GetRecord methods use this same prefix, so the message alone does not show
			' which of them failed.
			Throw New ApplicationException("clsDbHQMessage.GetRecord: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a DataSet containing records from the table "HQMessage" matching the "LIKE" criteria.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsHQMessage
		Try
			Dim lstWhere As New List(Of String)
			Dim strCmd As String = "SELECT [ID], [Status], [Title], [Message], [Style], " & _
			 "[FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] " & _
			 "FROM [HQMessage]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Strings use LIKE and other values use '='. A value such as '%urgent%' for
				' '@Title' returns every row whose title contains that text.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strCmd &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSelect As SqlCommand = New SqlCommand(strCmd, scConnection)
				With cmdSelect
					.CommandTimeout = 15
					' Values are bound by name, so each placeholder written into the WHERE text
					' above finds its value here.
					.Parameters.AddRange(aspParams)
				End With
				Using daSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					Dim dsReturnSet As New clsDsHQMessage
					' The set is returned even when no row matched, with its HQMessage table
					' empty.
					daSelect.Fill(dsReturnSet, "HQMessage")
					Return dsReturnSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbHQMessage.GetRecord: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
		End Try
	End Function

End Class
