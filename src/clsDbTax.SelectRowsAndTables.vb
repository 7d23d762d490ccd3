' Reads rows of the Tax table from SQL Server for clsDbTax, either as one typed clsDrTax row or as
' a filled clsDtTax table. Every method sends the same column list, opens its own connection from
' Settings.RmsConnectionString and runs one command with a 15-second timeout, so calls share no
' connection or other state. Filters come from the ID key or from SqlParameter objects whose
' names, without the '@', also serve as column names. The sort overloads check the caller's ORDER
' BY text against a fixed pattern before appending it. Any failure other than a thread abort is
' rethrown as an ApplicationException, with the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTax

#Region " Methods (Selects) "

	''' <summary>Returns a typed data row of class DrTax for the primary key provided.</summary>
	''' <param name="intID">Integer    Primary Key (Unique)</param>
	''' <returns>DataRow</returns>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrTax

		' Stays Nothing when no row has the given ID, so callers must test the result for Nothing.
		' When several rows match, only the first row filled is returned.
		Dim drTax As clsDrTax = Nothing

		Try

			' Columns are named explicitly, in the same list every method here uses, so Fill can
			' map each result column to the clsDtTax column of the same name.
			Dim strSql As String _
			 = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " _
			 & "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " _
			 & "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " _
			 & "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " _
			 & "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " _
			 & "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " _
			 & "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " _
			 & "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " _
			 & "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " _
			 & "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " _
			 & "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " _
			 & "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " _
			 & "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " _
			 & "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " _
			 & "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " _
			 & "[BracketValue29], [BracketValue30] " _
			 & "FROM [Tax] WHERE [ID] = @ID"

			' Each call gets its own connection. If anything below throws, the Using block still
			' disposes it.
			Using conRMS As New SqlConnection(Settings.RmsConnectionString)
				conRMS.Open()

				Using cmdRMS As New SqlCommand(strSql, conRMS)
					' Fifteen seconds for the whole query. A slower server raises a timeout, which
					' the catch below wraps like any other SQL error.
					cmdRMS.CommandTimeout = 15
					' The key travels as a typed parameter value, not as text pasted into the SQL,
					' so the statement text is the same for every ID.
					cmdRMS.Parameters.AddWithValue("@ID", intID)

					Using daRMS As New SqlDataAdapter(cmdRMS)
						' The typed table makes Fill produce clsDrTax rows, which is what lets the
						' DirectCast below succeed.
						Using dtTax As New clsDtTax

							daRMS.Fill(dtTax)
							' The Rows.Count test avoids an index error on an empty result. That
							' case leaves drTax as Nothing.
							If dtTax.Rows.Count > 0 Then drTax = DirectCast(dtTax.Rows(0), clsDrTax)

						End Using
					End Using
				End Using

				' Closes the connection explicitly when the read succeeds. On failure, the Using
				' block closes it during disposal.
				conRMS.Close()
			End Using

		Catch exc As Threading.ThreadAbortException
			' Rethrown unchanged, so an aborting thread is not reported as a data error by the
			' wrapper below.
			Throw

		Catch exc As Exception
			' Wraps connection, timeout, SQL and mapping failures alike. The original is kept as
			' InnerException and its message is appended after the method name.
			Throw New ApplicationException( _
			 "clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " _
			 & exc.Message, exc)
		End Try

		Return drTax
	End Function

	''' <summary>
	''' Returns a typed DataTable of class DtTax.
	''' </summary>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTable() As clsDtTax

		' Returns every Tax row, with no filter and no ORDER BY, so row order is whatever the
		' server returns. Any failure throws, so the Return is reached only after a successful
		' Fill.
		Dim dt As clsDtTax

		Try
			Dim strSql As String _
			 = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " _
			 & "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " _
			 & "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " _
			 & "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " _
			 & "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " _
			 & "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " _
			 & "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " _
			 & "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " _
			 & "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " _
			 & "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " _
			 & "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " _
			 & "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " _
			 & "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " _
			 & "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " _
			 & "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " _
			 & "[BracketValue29], [BracketValue30] " _
			 & "FROM [Tax]"

			Using conRMS As New SqlConnection(Settings.RmsConnectionString)
				conRMS.Open()

				Using cmdRMS As New SqlCommand(strSql, conRMS)
					cmdRMS.CommandTimeout = 15

					Using daRMS As New SqlDataAdapter(cmdRMS)
						' Assigned only after the connection opens and the command is built. If
						' Open fails, dt is never set and the catch path runs instead.
						dt = New clsDtTax
						daRMS.Fill(dt)
					End Using
				End Using

				conRMS.Close()
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " _
			 & exc.Message, exc)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns a sorted, typed DataTable of class DtTax.
	''' </summary>
	''' <returns>DataTable</returns>
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTax

		' Same full-table read as GetDataTable(), plus an optional caller-supplied ORDER BY clause
		' that is added only after validation.
		Dim dt As clsDtTax

		Try
			' The pattern admits only word characters, whitespace, square brackets, commas and
			' periods, e.g. "[Code] DESC, [ID]". Nothing or an empty string also passes, and then
			' the ORDER BY is left out, so the rows come back in the server's order. This
			' exception is thrown inside the Try, so it reaches callers wrapped
			' with the common "Error retrieving data" prefix.
			If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			Dim strSql As String _
			 = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " _
			 & "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " _
			 & "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " _
			 & "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " _
			 & "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " _
			 & "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " _
			 & "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " _
			 & "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " _
			 & "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " _
			 & "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " _
			 & "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " _
			 & "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " _
			 & "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " _
			 & "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " _
			 & "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " _
			 & "[BracketValue29], [BracketValue30] " _
			 & "FROM [Tax]"
			' The text is appended verbatim, so "Code DESC" yields "... FROM [Tax] ORDER BY Code
			' DESC". Text made only of whitespace passes the pattern but is skipped here by Trim.
			If If(strOrderBy, "").Trim().Length > 0 Then strSql &= " ORDER BY " & strOrderBy

			Using conRMS As New SqlConnection(Settings.RmsConnectionString)
				conRMS.Open()

				Using cmdRMS As New SqlCommand(strSql, conRMS)
					cmdRMS.CommandTimeout = 15

					Using daRMS As New SqlDataAdapter(cmdRMS)
						dt = New clsDtTax
						daRMS.Fill(dt)
					End Using
				End Using

				conRMS.Close()
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " _
			 & exc.Message, exc)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns a typed DataTable of class DtTax.
	''' </summary>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTable(ParamArray aspParams() As SqlParameter) As clsDtTax

		' Filters Tax by equality on every parameter given, with each parameter name minus its '@'
		' used as the column name. An empty ParamArray adds no WHERE, so every row comes back.
		Dim dt As clsDtTax

		Try
			Dim lstWhere As New List(Of String)

			Dim strSql As String _
			 = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " _
			 & "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " _
			 & "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " _
			 & "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " _
			 & "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " _
			 & "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " _
			 & "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " _
			 & "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " _
			 & "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " _
			 & "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " _
			 & "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " _
			 & "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " _
			 & "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " _
			 & "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " _
			 & "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " _
			 & "[BracketValue29], [BracketValue30] " _
			 & "FROM [Tax]"

			' Parameter names must match Tax columns, because each name becomes the column it
			' filters.
			For Each par As SqlParameter In aspParams
				' Checked before any SQL is built or a connection opened. The message still
				' reaches callers wrapped by the catch below.
				If Not par.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				' Trim removes '@' from both ends of the name, so "@HQID" gives "[HQID] = @HQID".
				lstWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next
			' For example, @Code and @HQID give " WHERE [Code] = @Code AND [HQID] = @HQID", so a
			' row must satisfy every condition.
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using conRMS As New SqlConnection(Settings.RmsConnectionString)
				conRMS.Open()

				Using cmdRMS As New SqlCommand(strSql, conRMS)
					cmdRMS.CommandTimeout = 15
					' The caller's own SqlParameter objects are attached, so each placeholder in
					' the WHERE text takes its value from the matching object.
					cmdRMS.Parameters.AddRange(aspParams)

					Using daRMS As New SqlDataAdapter(cmdRMS)
						dt = New clsDtTax
						daRMS.Fill(dt)
					End Using
				End Using

				conRMS.Close()
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " _
			 & exc.Message, exc)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns a sorted, typed DataTable of class DtTax.
	''' </summary>
	''' <returns>DataTable</returns>
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtTax

		' Combines the equality filter of GetDataTable(ParamArray) with the checked ORDER BY of
		' GetDataTableSort(String).
		Dim dt As clsDtTax

		Try
			Dim lstWhere As New List(Of String)

			Dim strSql As String _
			 = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " _
			 & "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " _
			 & "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " _
			 & "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " _
			 & "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " _
			 & "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " _
			 & "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " _
			 & "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " _
			 & "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " _
			 & "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " _
			 & "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " _
			 & "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " _
			 & "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " _
			 & "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " _
			 & "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " _
			 & "[BracketValue29], [BracketValue30] " _
			 & "FROM [Tax]"

			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				lstWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next
			' WHERE has to come before ORDER BY in the statement, so the filter is appended before
			' the sort text is checked and added.
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' Runs after the parameter loop, so a missing '@' is reported before a bad sort. For
			' example, "Code;" fails because a semicolon is outside the allowed characters.
			If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' For example, "[Code] DESC" with @HQID gives "... WHERE [HQID] = @HQID ORDER BY
			' [Code] DESC".
			If If(strOrderBy, "").Trim().Length > 0 Then strSql &= " ORDER BY " & strOrderBy

			Using conRMS As New SqlConnection(Settings.RmsConnectionString)
				conRMS.Open()

				Using cmdRMS As New SqlCommand(strSql, conRMS)
					cmdRMS.CommandTimeout = 15
					' Parameters are attached only after the SQL text is final. A failed check
					' above therefore stops before the command exists.
					cmdRMS.Parameters.AddRange(aspParams)

					Using daRMS As New SqlDataAdapter(cmdRMS)
						dt = New clsDtTax
						daRMS.Fill(dt)
					End Using
				End Using

				conRMS.Close()
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " _
			 & exc.Message, exc)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns a typed DataTable of class DtTax.
	''' </summary>
	''' <returns>DataTable</returns>
	Friend Shared Overloads Function GetDataTableLike(ParamArray aspParams() As SqlParameter) As clsDtTax

		' Works like GetDataTable(ParamArray), except that a parameter whose Value is a String is
		' matched with LIKE, so wildcards the caller puts in the value, such as '%', take effect.
		' Other values still use '='.
		Dim dt As clsDtTax

		Try
			Dim lstWhere As New List(Of String)

			Dim strSql As String _
			 = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " _
			 & "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " _
			 & "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " _
			 & "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " _
			 & "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " _
			 & "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " _
			 & "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " _
			 & "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " _
			 & "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " _
			 & "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " _
			 & "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " _
			 & "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " _
			 & "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " _
			 & "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " _
			 & "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " _
			 & "[BracketValue29], [BracketValue30] " _
			 & "FROM [Tax]"

			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				' The choice follows the runtime type of Value, not SqlDbType. A String "Sales%"
				' on "@Description" gives "[Description] LIKE @Description", while an Integer 3 on
				' "@HQID" gives "[HQID] = @HQID". A DBNull or Nothing value is not a String and
				' gets '='.
				If TypeOf par.Value Is String Then
					lstWhere.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					lstWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next
			' The LIKE and '=' conditions are joined with AND in the order the parameters were
			' passed.
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using conRMS As New SqlConnection(Settings.RmsConnectionString)
				conRMS.Open()

				Using cmdRMS As New SqlCommand(strSql, conRMS)
					cmdRMS.CommandTimeout = 15
					' Attached after the WHERE text is built, so each LIKE or '=' placeholder is
					' bound to the value that chose its operator.
					cmdRMS.Parameters.AddRange(aspParams)

					Using daRMS As New SqlDataAdapter(cmdRMS)
						dt = New clsDtTax
						daRMS.Fill(dt)
					End Using
				End Using

				conRMS.Close()
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " _
			 & exc.Message, exc)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns a sorted, typed DataTable of class DtTax.
	''' </summary>
	''' <returns>DataTable</returns>
	Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtTax

		' Combines the LIKE-or-equals filter of GetDataTableLike with a checked ORDER BY. For
		' example, strOrderBy "[Description]" with "@Code" = "A%" gives "... WHERE [Code] LIKE
		' @Code ORDER BY [Description]".
		Dim dt As clsDtTax

		Try
			Dim lstWhere As New List(Of String)

			Dim strSql As String _
			 = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " _
			 & "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " _
			 & "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " _
			 & "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " _
			 & "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " _
			 & "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " _
			 & "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " _
			 & "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " _
			 & "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " _
			 & "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " _
			 & "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " _
			 & "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " _
			 & "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " _
			 & "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " _
			 & "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " _
			 & "[BracketValue29], [BracketValue30] " _
			 & "FROM [Tax]"

			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				' Same operator rule as GetDataTableLike: only a String value gets LIKE.
				If TypeOf par.Value Is String Then
					lstWhere.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					lstWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' Checked after the WHERE loop, so a parameter missing its '@' is reported first. An
			' empty expression passes the pattern, and then the ORDER BY is left out.
			If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' Appended last, after the WHERE clause, and skipped when strOrderBy is Nothing or
			' blank, so the rows then come back unsorted.
			If If(strOrderBy, "").Trim().Length > 0 Then strSql &= " ORDER BY " & strOrderBy

			Using conRMS As New SqlConnection(Settings.RmsConnectionString)
				conRMS.Open()

				Using cmdRMS As New SqlCommand(strSql, conRMS)
					cmdRMS.CommandTimeout = 15
					cmdRMS.Parameters.AddRange(aspParams)

					Using daRMS As New SqlDataAdapter(cmdRMS)
						dt = New clsDtTax
						' Each call fills a new table, so no rows from an earlier call remain in
						' the result.
						daRMS.Fill(dt)
					End Using
				End Using

				conRMS.Close()
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " _
			 & exc.Message, exc)
		End Try

		Return dt
	End Function

	''' <summary>Returns a typed data table of class DtTax for the primary key provided.</summary>
	''' <param name="intID">Integer    Primary Key (Unique)</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTax

		' Runs the same query as GetDataRow but returns the whole filled table. The table is empty
		' rather than Nothing when no row has the ID.
		Dim dt As clsDtTax

		Try
			Dim strSql As String _
			 = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " _
			 & "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " _
			 & "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " _
			 & "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " _
			 & "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " _
			 & "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " _
			 & "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " _
			 & "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " _
			 & "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " _
			 & "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " _
			 & "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " _
			 & "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " _
			 & "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " _
			 & "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " _
			 & "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " _
			 & "[BracketValue29], [BracketValue30] " _
			 & "FROM [Tax] WHERE [ID] = @ID"

			Using conRMS As New SqlConnection(Settings.RmsConnectionString)
				conRMS.Open()

				Using cmdRMS As New SqlCommand(strSql, conRMS)
					cmdRMS.CommandTimeout = 15
					' Bound the same way as in GetDataRow, so @ID in the WHERE text receives intID
					' as a parameter value.
					cmdRMS.Parameters.AddWithValue("@ID", intID)

					Using daRMS As New SqlDataAdapter(cmdRMS)
						dt = New clsDtTax
						' With an ID that matches nothing, Fill adds no rows and the empty table
						' is still returned.
						daRMS.Fill(dt)
					End Using
				End Using

				conRMS.Close()
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " _
			 & exc.Message, exc)
		End Try

		Return dt
	End Function

#End Region

End Class
