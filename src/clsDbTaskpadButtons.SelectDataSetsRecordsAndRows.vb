' Reads rows of the TaskpadButtons table into the typed dataset clsDsTaskpadButtons, or into a
' single typed row. The shared functions all run the same fixed fifteen-column SELECT and differ
' in how they filter, order and return the result. Filters come either from an integer ID bound as
' @ID or from a caller-supplied list of SqlParameters, whose names become column names in an
' AND-joined WHERE clause. The Like variants compare string-valued parameters with LIKE instead of
' =. Each function builds its SQL text, runs it with a 15-second timeout through a SqlDataAdapter,
' and wraps any failure other than a thread abort in an ApplicationException; no state is kept
' between calls and the caller supplies the connection.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTaskpadButtons

#Region " Public Static Methods "

	''' <summary>
	''' Returns every row of the table, unfiltered and unsorted; an empty table yields a dataset
	''' whose TaskpadButtons table has no rows, not Nothing. Fill opens scConnection if it is closed
	''' and closes it again afterwards, but leaves an already open connection open.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsTaskpadButtons

		Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
		Try
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				' The timeout is in seconds; a query running longer raises a SqlException, which
				' reaches the caller wrapped by the general Catch below.
				cmdToExecute.CommandTimeout = 15
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					' Rows go into the dataset's table named TaskpadButtons, and the selected
					' columns are matched to that table's columns by name.
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			' A thread abort is passed on unchanged so that the general handler below does not
			' turn it into an ApplicationException.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, and its message is prefixed with
			' the method and table name.
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' strOrderBy is appended to the SQL text exactly as given, so it must be valid ORDER BY syntax
	''' for this table, for example "[ButtonIndex] DESC" or "[TaskpadID], [ButtonIndex]"; an empty
	''' string leaves a bare ORDER BY, and the resulting SQL error comes back wrapped.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsTaskpadButtons

		Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] ORDER BY " & strOrderBy
		Try
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Builds a WHERE clause with one equality per parameter, all joined with AND, and each
	''' parameter name without its @ must be a column of the table. With no parameters the query has
	''' no WHERE clause and returns every row.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			For Each spParam As SqlParameter In aspParams
				' The @ is required because the same name serves as both column name and
				' placeholder. This exception is raised inside the Try, so the caller receives it
				' wrapped in a second ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Example: a parameter named @TaskpadID with value 7 adds "[TaskpadID] =
				' @TaskpadID", and adding @Type with value 2 gives WHERE [TaskpadID] = @TaskpadID
				' AND [Type] = @Type. Trim removes @ from both ends of the name.
				alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Join puts AND only between conditions, so a single parameter gives WHERE [Col] =
			' @Col with no dangling AND.
			If alWhere.Count > 0 Then strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				' The caller's own parameter objects are attached to the command, so their values
				' travel separately from the SQL text.
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the parameter filter of the parameterised GetDataSet with the ordering of
	''' GetDataSetSort. ORDER BY is appended after the WHERE clause, the position SQL requires.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If alWhere.Count > 0 Then strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
			strSql &= " ORDER BY " & strOrderBy
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' DBNull and every non-string value take the equality branch; under SQL Server's
				' default ANSI_NULLS setting, = against NULL matches no rows.
				If TypeOf spParam.Value Is String Then
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alWhere.Count > 0 Then strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Filters the same way as GetDataSetLike, then orders by strOrderBy, which is appended
	''' unchanged after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alWhere.Count > 0 Then strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
			strSql &= " ORDER BY " & strOrderBy
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsTaskpadButtons

		Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID"
		Try
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Filters by ID, then sorts by strOrderBy; the ordering only has an effect when more than one
	''' row shares the ID.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsTaskpadButtons

		Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID ORDER BY " & strOrderBy
		Try
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Runs the same ID query as GetDataSet(scConnection, intID) and also returns a whole dataset
	''' rather than a row; the method name in the wrapped error message is the only difference.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsTaskpadButtons

		Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID"
		Try
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetRecord: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Builds the same AND-joined equality filter as the parameterised GetDataSet and returns a
	''' dataset holding every matching row, not just one.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If alWhere.Count > 0 Then strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetRecord: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Applies the LIKE-for-strings rule of GetDataSetLike and likewise returns all matching rows
	''' in a dataset.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaskpadButtons

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alWhere.Count > 0 Then strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsToReturn As clsDsTaskpadButtons = New clsDsTaskpadButtons
					daToFill.Fill(dsToReturn, "TaskpadButtons")
					Return dsToReturn
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetRecord: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns the first row the unfiltered query yields, or Nothing when the table is empty.
	''' Unlike the other functions, the command is enlisted in stTransaction, which must belong to
	''' scConnection; the query has no ORDER BY, so the server decides which row comes first.
	''' </summary>
	Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbTaskpadButtons.clsDrTaskpadButtons

		Dim drToReturn As clsDbTaskpadButtons.clsDrTaskpadButtons = Nothing
		Dim strSql As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"
		Try
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				Using daToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					' A typed table is filled directly, with no dataset around it, because only
					' one row is wanted.
					Using dtToFill As clsDbTaskpadButtons.clsDtTaskpadButtons = New clsDbTaskpadButtons.clsDtTaskpadButtons
						daToFill.Fill(dtToFill)
						If dtToFill.Rows.Count > 0 Then
							' The cast succeeds only if the typed table creates rows of type
							' clsDrTaskpadButtons; otherwise the InvalidCastException is wrapped
							' by the handler below.
							drToReturn = CType(dtToFill.Rows(0), clsDbTaskpadButtons.clsDrTaskpadButtons)
						End If
					End Using
				End Using
			End Using
		Catch thread_abort_exception As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException _
			 ("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " _
			 & ex.Message, ex)
		End Try
		' This line is reached only when no exception occurred, and drToReturn is still Nothing if
		' the query returned no rows.
		Return drToReturn

	End Function

#End Region

End Class
