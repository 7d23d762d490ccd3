' Reads rows of the ScheduleSegment table into the typed dataset clsDsScheduleSegment, or a single
' typed row, through a family of shared query methods. Each method selects the same eight columns.
' It may add a WHERE clause built from an ID or from SqlParameter names, and an ORDER BY
' expression that first passes CheckOrderBy. It then opens its own connection from
' Settings.RmsConnectionString and fills the "ScheduleSegment" table with a SqlDataAdapter.
' GetDataRow differs in that it runs on a connection supplied by the caller. Failures other than a
' thread abort are rethrown as an ApplicationException that keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbScheduleSegment

	''' <summary>
	''' Returns every row of the table, unfiltered and in whatever order the server gives. An empty
	''' table yields a dataset whose ScheduleSegment table has zero rows, not Nothing.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsScheduleSegment

		' Create SQL statement 
		Const sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
								"FROM [ScheduleSegment]"

		Try

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				' The connection is opened before Fill, so the adapter leaves it open and it is
				' closed explicitly afterwards. If anything throws first, End Using still disposes
				' and closes it.
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					' The timeout is in seconds. A query running longer than 15 seconds fails with
					' a SqlException, which the general catch below wraps.
					cmdDb.CommandTimeout = 15
					Using daDb As New SqlDataAdapter(cmdDb)
						' The function result is assigned only here, so when an exception occurs
						' no dataset is returned and the caller receives the wrapped exception
						' instead.
						GetDataSet = New clsDsScheduleSegment
						' Fill loads the result into the table named "ScheduleSegment". That name
						' has to match the table defined in clsDsScheduleSegment, because Fill
						' adds a new table when none has that name.
						daDb.Fill(GetDataSet, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so the general handler below does not turn it
			' into an ApplicationException.
			Throw
		Catch ex As Exception
			' Every other failure, including timeouts and a bad connection string, is wrapped with
			' the original text in the message and the original exception kept as InnerException.
			Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Same query as the unfiltered GetDataSet, but sorted by the caller's expression. For example,
	''' "[StartDay] DESC" gives "... FROM [ScheduleSegment] ORDER BY [StartDay] DESC".
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsScheduleSegment

		' Create SQL statement 
		Dim sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
								"FROM [ScheduleSegment] " & _
								"ORDER BY " & strOrderBy

		Try

			' The expression is pasted into the SQL text, so it is checked before any command is
			' created. A rejected expression throws here and the catch below wraps it.
			CheckOrderBy(strOrderBy)

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					cmdDb.CommandTimeout = 15
					Using daDb As New SqlDataAdapter(cmdDb)
						GetDataSetSort = New clsDsScheduleSegment
						daDb.Fill(GetDataSetSort, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsScheduleSegment

		Try

			' Declare variables
			Dim sltWhere As New List(Of String)

			' Create SQL statement to retrieve all rows
			Dim sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
									"FROM [ScheduleSegment]"

			' Create the WHERE statement
			For Each spParam As SqlParameter In aspParams
				' The leading '@' is required because one name serves two roles: the SQL
				' placeholder and, once trimmed, the column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes '@' from both ends, so "@ID" becomes "ID". The trimmed name must
				' match a column of the table or the server rejects the query.
				sltWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If sltWhere.Count > 0 Then
				' Conditions are joined with " AND ", so a row must satisfy every parameter; no OR
				' form exists here.
				sSql &= " WHERE " & Join(sltWhere.ToArray, " AND ")
			End If

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					cmdDb.CommandTimeout = 15
					' The caller's own parameter objects are added to the command.
					' SqlParameterCollection rejects a parameter that another collection already
					' holds, so each call needs fresh parameter instances.
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmdDb)
						GetDataSet = New clsDsScheduleSegment
						daDb.Fill(GetDataSet, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the equality filter of GetDataSet(ParamArray) with an ORDER BY. The WHERE clause is
	''' built first because ORDER BY has to follow it in the statement.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsScheduleSegment

		Try

			' Declare variables
			Dim sltWhere As New List(Of String)

			' Create SQL statement to retrieve all rows
			Dim sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
									"FROM [ScheduleSegment]"

			' Create the WHERE statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				sltWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If sltWhere.Count > 0 Then
				sSql &= " WHERE " & Join(sltWhere.ToArray, " AND ")
			End If

			' Add the 'order by' statement
			CheckOrderBy(strOrderBy)
			' The expression is appended only after CheckOrderBy has accepted it, so a rejected
			' expression never reaches the SQL text.
			sSql &= " ORDER BY " & strOrderBy

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmdDb)
						GetDataSetSort = New clsDsScheduleSegment
						daDb.Fill(GetDataSetSort, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Works like GetDataSet(ParamArray), except that a parameter holding a String value is
	''' compared with LIKE instead of "=". Wildcards therefore have to be put in the value by the
	''' caller.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsScheduleSegment

		Try

			' Declare variables
			Dim sltWhere As New List(Of String)

			' Create SQL statement to retrieve all rows
			Dim sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
									"FROM [ScheduleSegment]"

			' Create the WHERE statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only the value's runtime type chooses the operator. A String gets LIKE, while
				' numbers, dates, Nothing and DBNull get "=". No wildcards are added, so a String
				' without % or _ behaves much like an equality test.
				If TypeOf spParam.Value Is String Then
					sltWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					sltWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If sltWhere.Count > 0 Then
				sSql &= " WHERE " & Join(sltWhere.ToArray, " AND ")
			End If

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmdDb)
						GetDataSetLike = New clsDsScheduleSegment
						daDb.Fill(GetDataSetLike, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Applies the LIKE filter and then a sort, built in the same order as
	''' GetDataSetSort(strOrderBy, ParamArray).
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsScheduleSegment

		Try

			' Declare variables
			Dim sltWhere As New List(Of String)

			' Create SQL statement to retrieve all rows
			Dim sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
									"FROM [ScheduleSegment]"

			' Create the WHERE statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					sltWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					sltWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If sltWhere.Count > 0 Then
				sSql &= " WHERE " & Join(sltWhere.ToArray, " AND ")
			End If

			' Add the 'order by' statement
			CheckOrderBy(strOrderBy)
			sSql &= " ORDER BY " & strOrderBy

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmdDb)
						GetDataSetLikeSort = New clsDsScheduleSegment
						daDb.Fill(GetDataSetLikeSort, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsScheduleSegment

		' Create SQL statement 
		Const sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
								"FROM [ScheduleSegment] " & _
								"WHERE [ID] = @ID"

		Try

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					cmdDb.CommandTimeout = 15
					' AddWithValue infers the SQL parameter type from the Integer argument.
					cmdDb.Parameters.AddWithValue("@ID", intID)
					Using daDb As New SqlDataAdapter(cmdDb)
						GetDataSet = New clsDsScheduleSegment
						daDb.Fill(GetDataSet, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Applies the ID filter and then a sort. As in the first GetDataSetSort, sSql already holds
	''' the expression when CheckOrderBy runs, but no command is created until the check passes.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsScheduleSegment

		' Create SQL statement 
		Dim sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
								"FROM [ScheduleSegment] " & _
								"WHERE [ID] = @ID " & _
								"ORDER BY " & strOrderBy

		Try

			CheckOrderBy(strOrderBy)

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddWithValue("@ID", intID)
					Using daDb As New SqlDataAdapter(cmdDb)
						GetDataSetSort = New clsDsScheduleSegment
						daDb.Fill(GetDataSetSort, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Runs the same query as GetDataSet(intID) and differs only in the method name in its error
	''' message. The result is a dataset, so the caller reads the row from its ScheduleSegment
	''' table.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsScheduleSegment

		' Create SQL statement 
		Const sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
								"FROM [ScheduleSegment] " & _
								"WHERE [ID] = @ID"

		Try

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddWithValue("@ID", intID)
					Using daDb As New SqlDataAdapter(cmdDb)
						GetRecord = New clsDsScheduleSegment
						daDb.Fill(GetRecord, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetRecord: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Uses the same equality filter as GetDataSet(ParamArray). Nothing limits the result to one
	''' row, so every matching row lands in the table.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsScheduleSegment

		Try

			' Declare variables
			Dim sltWhere As New List(Of String)

			' Create SQL statement to retrieve all rows
			Dim sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
									"FROM [ScheduleSegment]"

			' Create the WHERE statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				sltWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If sltWhere.Count > 0 Then
				sSql &= " WHERE " & Join(sltWhere.ToArray, " AND ")
			End If

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmdDb)
						GetRecord = New clsDsScheduleSegment
						daDb.Fill(GetRecord, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetRecord: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' LIKE variant of GetRecord, following the same rule as GetDataSetLike: String values use LIKE
	''' and all others use "=".
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsScheduleSegment

		Try

			' Declare variables
			Dim sltWhere As New List(Of String)

			' Create SQL statement to retrieve all rows
			Dim sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
									"FROM [ScheduleSegment]"

			' Create the WHERE statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					sltWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					sltWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If sltWhere.Count > 0 Then
				sSql &= " WHERE " & Join(sltWhere.ToArray, " AND ")
			End If

			' Connect to the database and retrieve the data
			Using conDb As New SqlConnection(Settings.RmsConnectionString)
				conDb.Open()
				Using cmdDb As New SqlCommand(sSql, conDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmdDb)
						GetRecordLike = New clsDsScheduleSegment
						daDb.Fill(GetRecordLike, "ScheduleSegment")
					End Using
				End Using
				conDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetRecord: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Reads the whole table on the caller's connection and returns only the first row, or Nothing
	''' when the table is empty. There is no WHERE or ORDER BY, so the server decides which row
	''' comes first.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrScheduleSegment

		' Create SQL statement 
		Const sSql As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] " & _
								"FROM [ScheduleSegment]"

		' Retrieve the record from the table
		Try
			' This method neither opens nor closes the connection. SqlDataAdapter.Fill opens a
			' closed connection and closes it again afterwards, and leaves an already open one
			' open.
			Using cmdDb As New SqlCommand(sSql, scConnection)
				cmdDb.CommandTimeout = 15
				Using daDb As New SqlDataAdapter(cmdDb)
					Using dtTable As New clsDtScheduleSegment
						daDb.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							' DirectCast relies on clsDtScheduleSegment creating its rows as
							' clsDrScheduleSegment; a row of any other type would throw an
							' InvalidCastException, which the catch wraps.
							Return DirectCast(dtTable.Rows(0), clsDrScheduleSegment)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
		End Try

		' If we get to here, we could not find the row
		Return Nothing

	End Function

	''' <summary>
	''' Guard called by every sort method before its expression is used in a query. Nothing passes
	''' without being checked.
	''' </summary>
	Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)

		' Accept only a comma-separated list of column names, each optionally bracketed and
		' qualified, and optionally followed by ASC or DESC (the pattern of IsSafeOrderBy)
		If strOrderBy Is Nothing Then Exit Sub
		' A rejected expression throws an ApplicationException here, and each caller's catch wraps
		' it again inside its own ApplicationException.
		If Not IsSafeOrderBy(strOrderBy) Then
			Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
		End If

	End Sub

End Class
