' Reads rows of the ReasonCode table through a caller-supplied SqlConnection and returns them as a
' single typed row, a typed table or a typed dataset. Every query selects the same eight columns.
' Filtered variants turn each SqlParameter name into a column condition, join the conditions with
' AND, and bind the parameters instead of embedding their values. The Like variants use LIKE for
' parameters whose value is a String, and the Sort variants append an ORDER BY clause that first
' passes through CheckOrderBy. Each method uses a 15-second command timeout and wraps any failure
' other than a thread abort in an ApplicationException that keeps the original as its inner
' exception.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbReasonCode

	#Region "Select Methods - Single Row"

	''' <summary>
	''' Returns a single RowType object using the provided SqlParameters
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbReasonCode.clsDrReasonCode
		' Stays Nothing when no row matches, so callers must check for Nothing rather than expect
		' an exception.
		Dim drData As clsDbReasonCode.clsDrReasonCode = Nothing
		Try
			' Holds one condition per parameter. An empty ParamArray leaves the list empty, so no
			' WHERE clause is added and the first row of the whole table is returned.
			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' The parameter name is used both as the bound placeholder and, without its '@',
				' as the column name. A name without the prefix could not act as a placeholder, so
				' it is rejected before any SQL is built.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes '@' from both ends of the name, so "@Code" becomes "[Code] =
				' @Code". The column name comes only from the parameter name, so it must match a
				' ReasonCode column exactly or the query fails when it runs.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
			' With conditions "[Code] = @Code" and "[Type] = @Type", the clause becomes " WHERE
			' [Code] = @Code AND [Type] = @Type".
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdData As New SqlCommand(strSQL, scConnection)
				' The timeout is in seconds. A query that runs longer raises a SqlException, which
				' the outer Catch wraps.
				cmdData.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached to this command, so their
				' names must match the placeholders written into the WHERE clause above.
				cmdData.Parameters.AddRange(aspParams)
				Using dadData As New SqlDataAdapter(cmdData)
					Using dtData As New clsDbReasonCode.clsDtReasonCode
						' SqlDataAdapter.Fill opens the connection if it is closed and closes it
						' again afterwards. A connection that is already open is left open.
						dadData.Fill(dtData)
						' Only the first row is kept when several rows match, and the order of
						' rows comes from the server because no ORDER BY is given.
						If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
					End Using
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			' The abort is rethrown as it is, so it is not wrapped in the ApplicationException
			' below.
			Throw
		Catch ex As Exception
			' Validation failures thrown inside the Try, such as a missing '@', are also caught
			' here and wrapped a second time.
			Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return drData
	End Function

	''' <summary>
	''' Returns a single RowType object using the provided SqlParameters. Where the SqlParameter is a string, it uses LIKE instead of =
	''' This is convenient for Primary Keys defined as string
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbReasonCode.clsDrReasonCode
		' As in GetDataRow, Nothing is returned when nothing matches.
		Dim drData As clsDbReasonCode.clsDrReasonCode = Nothing
		Try


			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice depends on the runtime type of Value, not on SqlDbType. A parameter
				' whose value is Nothing or DBNull is not a String, so it falls to the "=" branch.
				If TypeOf spParam.Value Is String Then
					' For example, "@Code" with the value "A%" gives "[Code] LIKE @Code", and SQL
					' Server reads % and _ in the bound value as wildcards.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Numbers, dates and other non-string values keep exact matching, so one call
					' can mix LIKE and = conditions.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddRange(aspParams)
				Using dadData As New SqlDataAdapter(cmdData)
					Using dtData As New clsDbReasonCode.clsDtReasonCode
						dadData.Fill(dtData)
						If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
					End Using
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return drData
	End Function

	''' <summary>
	''' Returns a single clsDrReasonCode object using the DataType defined in the table
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow(
			ByVal scConnection As SqlConnection, 
			ByVal intID As Integer 
	) As clsDbReasonCode.clsDrReasonCode
		' The ID is bound as an Integer parameter. Nothing is returned if no row has that ID.
		Dim drData As clsDbReasonCode.clsDrReasonCode = Nothing
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] WHERE [ID] = @ID"
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddWithValue("@ID", intID)
				Using dadData As New SqlDataAdapter(cmdData)
					Using dtData As New clsDbReasonCode.clsDtReasonCode
						dadData.Fill(dtData)
						' The first filled row is returned if the ID is not unique in the table.
						If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
					End Using
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return drData
	End Function

	#End Region

	#Region "Select Methods - Table"

	''' <summary>
	''' Returns a clsDtReasonCode object containing all the table's records
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbReasonCode.clsDtReasonCode
		' Unlike the single-row methods, these always return a table when they succeed. An empty
		' result gives a table with zero rows, not Nothing.
		Dim dtData As clsDbReasonCode.clsDtReasonCode
		Try
			' With no WHERE or ORDER BY, every row is returned in the order the server chooses.
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				Using dadData As New SqlDataAdapter(cmdData)
					' The table is created inside the Using blocks and not disposed, because it is
					' handed to the caller.
					dtData = New clsDbReasonCode.clsDtReasonCode
					dadData.Fill(dtData)
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Returns a clsDtReasonCode object containing all the table's records
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection _
	) As clsDbReasonCode.clsDtReasonCode
		Dim dtData As clsDbReasonCode.clsDtReasonCode
		Try
			' CheckOrderBy either returns the text unchanged or throws. Its ArgumentException is
			' raised inside this Try, so the caller receives it wrapped in an
			' ApplicationException.
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				Using dadData As New SqlDataAdapter(cmdData)
					dtData = New clsDbReasonCode.clsDtReasonCode
					dadData.Fill(dtData)
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Returns a clsDtReasonCode object using the provided SqlParameters
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbReasonCode.clsDtReasonCode
		' Builds the WHERE clause the same way as the parameterised GetDataRow, but returns every
		' matching row. An empty ParamArray returns the whole table.
		Dim dtData As clsDbReasonCode.clsDtReasonCode
		Try
			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddRange(aspParams)
				Using dadData As New SqlDataAdapter(cmdData)
					' The table is only created after the command and adapter are set up, so a
					' failure before this point leaves nothing half-built to return.
					dtData = New clsDbReasonCode.clsDtReasonCode
					dadData.Fill(dtData)
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Returns a clsDtReasonCode object using the provided SqlParameters
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDbReasonCode.clsDtReasonCode
		Dim dtData As clsDbReasonCode.clsDtReasonCode
		Try
			' Same filtering as the unsorted overload. The sort is added after the filter because
			' SQL requires ORDER BY to come after WHERE.
			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' For example, with strOrderBy "Code DESC" and one parameter, the query ends with "
			' WHERE [Code] = @Code ORDER BY Code DESC".
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddRange(aspParams)
				Using dadData As New SqlDataAdapter(cmdData)
					dtData = New clsDbReasonCode.clsDtReasonCode
					dadData.Fill(dtData)
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Returns a clsDtReasonCode object using the provided SqlParameters. Where the SqlParameter is a string, it uses LIKE instead of =
	''' This is convenient for Primary Keys defined as string
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbReasonCode.clsDtReasonCode
		' Same as GetDataTable with parameters, except that String-valued parameters are matched
		' with LIKE.
		Dim dtData As clsDbReasonCode.clsDtReasonCode
		Try


			Dim lstWhere As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The decision is made per parameter, as in GetDataRowLike.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddRange(aspParams)
				Using dadData As New SqlDataAdapter(cmdData)
					dtData = New clsDbReasonCode.clsDtReasonCode
					dadData.Fill(dtData)
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Returns a clsDtReasonCode object using the provided SqlParameters. Where the SqlParameter is a string, it uses LIKE instead of =
	''' This is convenient for Primary Keys defined as string
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableLikeSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDbReasonCode.clsDtReasonCode
		' Combines the LIKE filtering of GetDataTableLike with the ORDER BY handling of
		' GetDataTableSort.
		Dim dtData As clsDbReasonCode.clsDtReasonCode
		Try
			Dim lstWhere As New List(Of String)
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
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' Added after the WHERE clause, so the sort applies to the filtered rows.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddRange(aspParams)
				Using dadData As New SqlDataAdapter(cmdData)
					dtData = New clsDbReasonCode.clsDtReasonCode
					dadData.Fill(dtData)
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function

	''' <summary>
	''' Returns a clsDtReasonCode object using the DataType defined in the table 
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataTable(
			ByVal scConnection As SqlConnection, 
			ByVal intID As Integer 
	) As clsDbReasonCode.clsDtReasonCode
	' Returns a table rather than a single row for an ID lookup, with zero rows when the ID is not
	' found.
	Dim dtData As clsDbReasonCode.clsDtReasonCode
		Try
			' The same fixed query as the ID overload of GetDataRow, but every matching row is
			' kept.
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] WHERE [ID] = @ID"
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddWithValue("@ID", intID)
				Using dadData As New SqlDataAdapter(cmdData)
					dtData = New clsDbReasonCode.clsDtReasonCode
					dadData.Fill(dtData)
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function
	
	''' <summary>
	''' Returns a clsDtReasonCode object using the DataType defined in the table 
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Integer _
	 ) As clsDbReasonCode.clsDtReasonCode
		Dim dtData As clsDbReasonCode.clsDtReasonCode
		Try
			' ORDER BY only matters here if more than one row shares the ID.
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				cmdData.Parameters.AddWithValue("@ID", intID)
				Using dadData As New SqlDataAdapter(cmdData)
					dtData = New clsDbReasonCode.clsDtReasonCode
					dadData.Fill(dtData)
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return dtData
	End Function

	#End Region

	#Region "Select Methods - Dataset"

	''' <summary>
	''' Returns a clsDsReasonCode object containing all the table's records
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsReasonCode
		' The result is a typed dataset, so the rows land in a named table inside it, not in a
		' standalone table.
		Dim dsData As clsDsReasonCode
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				Using dadData As New SqlDataAdapter(cmdData)
					dsData = New clsDsReasonCode
					' Fill puts the rows into the dataset table named "ReasonCode". If the dataset
					' has no table with that name, Fill creates one, so the name must match the
					' dataset's table for the typed schema to be used.
					dadData.Fill(dsData, "ReasonCode")
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function
	
	''' <summary>
	''' Returns a clsDsReasonCode object containing all the table's records
	''' </summary>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection _
		) As clsDsReasonCode
		Dim dsData As clsDsReasonCode
		Try
			' The same validation and wrapping as GetDataTableSort, with the result filled into a
			' dataset instead.
			Dim strSQL As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmdData As New SqlCommand(strSQL, scConnection)
				cmdData.CommandTimeout = 15
				Using dadData As New SqlDataAdapter(cmdData)
					dsData = New clsDsReasonCode
					dadData.Fill(dsData, "ReasonCode")
				End Using
			End Using
		Catch tea As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
		End Try
		Return dsData
	End Function

	#End Region

	''' <summary>
	''' Accepts only a list of column names, each optionally followed by ASC or DESC
	''' </summary>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' One sort item is a run of word characters, dots and square brackets, optionally followed
		' by whitespace and ASC or DESC. This allows forms such as "Code", "[ReasonCode].[Code]"
		' and "StartDate desc".
		Dim strItem As String = "[\w\.\[\]]+(\s+(ASC|DESC))?"
		' The anchors force the entire string to be a comma-separated list of items with optional
		' surrounding whitespace. "Code DESC, [Type]" passes, while "" fails because an item needs
		' at least one character, and "Code--" fails because '-' is outside the allowed
		' characters. IgnoreCase accepts "asc" and "desc". A Nothing argument makes IsMatch throw
		' ArgumentNullException.
		If Not Regex.IsMatch(strOrderBy, "^\s*" & strItem & "(\s*,\s*" & strItem & ")*\s*$", RegexOptions.IgnoreCase) Then
			Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
		End If
		' The accepted text is returned unchanged, so it is written into the SQL exactly as the
		' caller passed it.
		Return strOrderBy
	End Function

End Class
