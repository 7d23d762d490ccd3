' Reads the Property and Value columns of the MRS_Config table on the caller's SqlConnection and
' returns them as a typed dataset, the first typed row, or a typed table. The filtered variants
' turn each SqlParameter into one WHERE condition on the column named by the parameter without its
' '@', join the conditions with AND and bind those same parameters to the command. The Like
' variants compare string values with LIKE and all other values with '='. The Sort variants append
' an ORDER BY clause only after CheckOrderBy accepts it. Every query method rethrows a thread
' abort as is and wraps any other error in an ApplicationException that keeps the original as its
' inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbMRS_Config

#Region " SELECT methods "

	''' <summary>
	''' Returns a whole dataset rather than a single table, and runs outside any transaction because
	''' the command is built without one.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Config
		Try
			' Start with base select command
			Dim lstrWhere As New List(Of String)
			' Both columns are always selected, so every method in this class yields rows with the
			' same shape whatever filter it applies.
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			' Parse parameters
			Dim sParam As SqlParameter
			' With an empty parameter array the loop adds nothing, no WHERE clause is built and
			' every row of MRS_Config is returned.
			For Each sParam In aspParams

				' The column name is taken from the parameter name, so a name without '@' would
				' give a bracketed column that does not line up with its SQL placeholder; the
				' check fails early instead.
				If (Not sParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)

				' Only a String value switches to LIKE; Nothing, DBNull and numeric values fall
				' through to '='. The string is used as the pattern exactly as given, so the
				' caller must supply any % or _ wildcards.
				If TypeOf (sParam.Value) Is String Then
					' Trim strips '@' from both ends, so "@Property" holding "Mail%" becomes
					' "[Property] LIKE @Property" and matches every property that starts with
					' Mail.
					lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] LIKE " & sParam.ParameterName)
				Else
					lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & sParam.ParameterName)
				End If

			Next

			If (lstrWhere.Count > 0) Then
				' For "@Property" and "@Value" this gives " WHERE [Property] LIKE @Property AND
				' [Value] LIKE @Value"; a row must meet every condition.
				strSelect &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
			End If

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection)
				' Fifteen seconds, half the SqlCommand default of 30, after which the query fails
				' and is wrapped below.
				scmSelectCommand.CommandTimeout = 15
				' The same parameter objects used to build the WHERE text are bound here, so the
				' placeholders and values always match. A SqlParameter already held by another
				' command's collection cannot be added, so callers need fresh parameter objects
				' for each call.
				scmSelectCommand.Parameters.AddRange(aspParams)

				Using sdaMrs_Config As New SqlDataAdapter(scmSelectCommand)
					Dim dsRecords As New clsDsMRS_Config()
					' Fill opens a closed connection for the query and closes it again, but leaves
					' an open one open; rows go into the dataset's table named MRS_Config.
					sdaMrs_Config.Fill(dsRecords, "MRS_Config")
					Return dsRecords
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			' Rethrown unchanged so that a thread abort keeps its own type instead of being
			' wrapped like the errors below.
			Throw
		Catch ex As Exception
			' The message names the class and table and keeps the server's text, while the inner
			' exception holds the full original error.
			Throw New ApplicationException("clsDbMRS_Config.GetRecord: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Reads the whole table inside the caller's transaction and keeps only the first row, or
	''' returns Nothing when the table is empty.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrMRS_Config
		' Default result only; every path below either returns explicitly or throws.
		GetDataRow = Nothing

		Try
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					' The typed table is disposed when the block ends, and only the single row
					' taken from it leaves the method.
					Using dtSource As New clsDtMRS_Config()
						sdaTable.Fill(dtSource)

						If (dtSource.Rows.Count > 0) Then
							' The cast relies on clsDtMRS_Config producing clsDrMRS_Config rows;
							' any other row type raises InvalidCastException, which is wrapped
							' below. With no ORDER BY, the server decides which row comes first.
							Return DirectCast(dtSource.Rows(0), clsDrMRS_Config)
						End If

						Return Nothing
					End Using
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Unlike the Like variants, every parameter here is compared with '=', string values included,
	''' so "Mail%" matches only that literal text.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrMRS_Config
		GetDataRow = Nothing

		Try
			' Start with base select command
			Dim lstrWhere As New List(Of String)
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			' Parse parameters
			Dim sParam As SqlParameter
			For Each sParam In aspParams

				If (Not sParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)

				' For "@Property" holding "Timeout" this builds "[Property] = @Property", and a
				' second parameter adds " AND " plus its own condition.
				lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & sParam.ParameterName)

			Next

			If (lstrWhere.Count > 0) Then
				strSelect &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
			End If

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15
				scmSelectCommand.Parameters.AddRange(aspParams)

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					Using dtSource As New clsDtMRS_Config()
						sdaTable.Fill(dtSource)

						If (dtSource.Rows.Count > 0) Then
							Return DirectCast(dtSource.Rows(0), clsDrMRS_Config)
						End If

						Return Nothing
					End Using
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same filtering as GetRecordLike, but inside the caller's transaction, and it returns only
	''' the first matching row instead of the whole dataset.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrMRS_Config
		GetDataRowLike = Nothing

		Try
			' Start with base select command
			Dim lstrWhere As New List(Of String)
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			' Parse parameters
			Dim sParam As SqlParameter
			For Each sParam In aspParams

				If (Not sParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)

				If TypeOf (sParam.Value) Is String Then
					lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] LIKE " & sParam.ParameterName)
				Else
					lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & sParam.ParameterName)
				End If

			Next

			If (lstrWhere.Count > 0) Then
				strSelect &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
			End If

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15
				scmSelectCommand.Parameters.AddRange(aspParams)

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					Using dtSource As New clsDtMRS_Config()
						sdaTable.Fill(dtSource)

						If (dtSource.Rows.Count > 0) Then
							' When a pattern matches several rows, the others are discarded, and
							' which one comes first is up to the server.
							Return DirectCast(dtSource.Rows(0), clsDrMRS_Config)
						End If

						Return Nothing
					End Using
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Filters on Property only. strProperty must not be Nothing, because a parameter whose value
	''' is Nothing counts as not supplied and the query fails.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strProperty As String) As clsDrMRS_Config
		GetDataRow = Nothing

		Try
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config] " & _
				"WHERE [Property] = @Property"

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15
				' AddWithValue infers the parameter's SQL type from the String value.
				scmSelectCommand.Parameters.AddWithValue("@Property", strProperty)

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					Using dtSource As New clsDtMRS_Config()
						sdaTable.Fill(dtSource)

						If (dtSource.Rows.Count > 0) Then
							Return DirectCast(dtSource.Rows(0), clsDrMRS_Config)
						End If

						Return Nothing
					End Using
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns every row of the table in the order the server chooses. The caller owns the returned
	''' table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtMRS_Config
		Try
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					' Not wrapped in Using as GetDataRow does, because the table itself is the
					' result and must stay usable by the caller.
					Dim dtReturnTable As New clsDtMRS_Config()
					sdaTable.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' The sort text cannot be bound as a parameter, so it is concatenated into the SQL and has to
	''' pass CheckOrderBy first.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtMRS_Config
		Try
			' Validation comes before the string is built, so rejected text never reaches the
			' command.
			CheckOrderBy(strOrderBy)
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config] ORDER BY " & strOrderBy

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					Dim dtReturnTable As New clsDtMRS_Config()
					sdaTable.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Equality-only filter that returns all matching rows rather than just the first.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_Config
		Try
			' Start with base select command
			Dim lstrWhere As New List(Of String)
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			' Parse parameters
			Dim sParam As SqlParameter
			For Each sParam In aspParams

				If (Not sParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)

				lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & sParam.ParameterName)

			Next

			If (lstrWhere.Count > 0) Then
				strSelect &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
			End If

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15
				scmSelectCommand.Parameters.AddRange(aspParams)

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					Dim dtReturnTable As New clsDtMRS_Config()
					sdaTable.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Combines the equality filter with a sort; SQL requires WHERE to come before ORDER BY, which
	''' is why the sort is appended only after the conditions.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_Config
		Try
			' Start with base select command
			Dim lstrWhere As New List(Of String)
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			' Parse parameters
			Dim sParam As SqlParameter
			For Each sParam In aspParams

				If (Not sParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)

				lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & sParam.ParameterName)

			Next

			If (lstrWhere.Count > 0) Then
				strSelect &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
			End If

			' This check runs after the WHERE text is built but before any of it is sent, so a bad
			' sort still fails without querying.
			CheckOrderBy(strOrderBy)
			strSelect &= " ORDER BY " & strOrderBy

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15
				scmSelectCommand.Parameters.AddRange(aspParams)

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					Dim dtReturnTable As New clsDtMRS_Config()
					sdaTable.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns all rows matching the mixed LIKE and '=' conditions, unsorted.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_Config
		Try
			' Start with base select command
			Dim lstrWhere As New List(Of String)
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			' Parse parameters
			Dim sParam As SqlParameter
			For Each sParam In aspParams

				If (Not sParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)

				If TypeOf (sParam.Value) Is String Then
					lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] LIKE " & sParam.ParameterName)
				Else
					lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & sParam.ParameterName)
				End If

			Next

			If (lstrWhere.Count > 0) Then
				strSelect &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
			End If

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15
				scmSelectCommand.Parameters.AddRange(aspParams)

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					Dim dtReturnTable As New clsDtMRS_Config()
					sdaTable.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_Config
		Try
			' Start with base select command
			Dim lstrWhere As New List(Of String)
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			' Parse parameters
			Dim sParam As SqlParameter
			For Each sParam In aspParams

				If (Not sParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)

				If TypeOf (sParam.Value) Is String Then
					lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] LIKE " & sParam.ParameterName)
				Else
					lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & sParam.ParameterName)
				End If

			Next

			If (lstrWhere.Count > 0) Then
				strSelect &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
			End If

			CheckOrderBy(strOrderBy)
			strSelect &= " ORDER BY " & strOrderBy

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15
				scmSelectCommand.Parameters.AddRange(aspParams)

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					Dim dtReturnTable As New clsDtMRS_Config()
					sdaTable.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a table rather than a row, so it holds every row whose Property equals strProperty,
	''' and is empty when none does.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strProperty As String) As clsDtMRS_Config
		Try
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config] " & _
				"WHERE [Property] = @Property"

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15
				scmSelectCommand.Parameters.AddWithValue("@Property", strProperty)

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					Dim dtReturnTable As New clsDtMRS_Config()
					sdaTable.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same Property filter as the previous overload, followed by the checked sort.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strProperty As String) As clsDtMRS_Config
		Try
			' Checked before the literal is built, as in the unfiltered GetDataTableSort.
			CheckOrderBy(strOrderBy)
			Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config] " & _
				"WHERE [Property] = @Property ORDER BY " & strOrderBy

			' Instantiate command and adapter
			Using scmSelectCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scmSelectCommand.CommandTimeout = 15
				scmSelectCommand.Parameters.AddWithValue("@Property", strProperty)

				Using sdaTable As New SqlDataAdapter(scmSelectCommand)
					Dim dtReturnTable As New clsDtMRS_Config()
					sdaTable.Fill(dtReturnTable)
					Return dtReturnTable
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
		End Try
	End Function

	' Allows only column names, brackets, commas, dots and sort keywords in an ORDER BY clause
	Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
		' Null or empty text skips the check. Otherwise the text must be a comma list of items,
		' where each item is one or more dot-joined parts, each a word or a bracketed name of word
		' characters and spaces, with an optional ASC or DESC in any case. "[Property] DESC,
		' Value" passes, while "Value)" or "Value; x" fails on the punctuation. Whitespace-only
		' text also passes.
		If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
			Throw New ApplicationException("Invalid ORDER BY clause.")
		End If
	End Sub

#End Region

End Class
