' Reads rows of the Dimension table (Id, DimensionName, Description and DBTimeStamp) from SQL
' Server into a typed dataset, typed table or single typed row. Methods without a SqlConnection
' argument open their own connection from Settings.RmsConnectionString and fill a new
' clsDsDimension under the table name "Dimension". Methods that take a SqlConnection run on the
' caller's connection and leave it undisposed; SqlDataAdapter.Fill opens a closed connection for
' the call and closes it again. Filters are built from parameter names ("@Name" becomes a
' condition on [Name], joined with AND), and sort variants check the ORDER BY text against a
' pattern before appending it. Failures are rethrown as ApplicationException, except
' ThreadAbortException, which passes through unchanged.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbDimension


#Region " Methods - Internal - Get Data "

	''' <summary>
	''' Returns every Dimension row matching all the given parameters, where string values are
	''' compared with LIKE so the caller supplies any wildcards, and other values with equality;
	''' with no parameters the query has no WHERE and returns the whole table.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDimension
		Try
			Dim asClause As New List(Of String)
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			For Each spParam As SqlParameter In aspParams
				' The column name comes from trimming '@' off the parameter name, so a name
				' without the prefix would yield a clause like "[Id] = Id" that references a
				' column instead of the parameter; such names are rejected before any SQL runs.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					' For example a parameter "@DimensionName" with value "Reg%" adds
					' "[DimensionName] LIKE @DimensionName", matching names that start with "Reg".
					asClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			' Conditions are ANDed, so each added parameter narrows the result; an empty list
			' leaves the statement unfiltered.
			If asClause.Count > 0 Then strSql &= " WHERE " & Join(asClause.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The caller's SqlParameter objects themselves are attached, and each name
					' must match the placeholder written into the clause above.
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsDataSet As New clsDsDimension

						' Filling under the name "Dimension" puts the rows into the typed
						' dataset's table of that name rather than a new generic table.
						sdaAdapter.Fill(dsDataSet, "Dimension")
						Return dsDataSet
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			' A thread abort is rethrown as is so it is not hidden inside the wrapper exception
			' below.
			Throw
		Catch ex2 As Exception
			' Any other failure, including the missing '@' check above, is wrapped with a prefixed
			' message while the original is kept as the inner exception.
			Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

	End Function


	''' <summary>
	''' Same LIKE/equality filtering as GetDataSetLike, followed by an optional ORDER BY taken from
	''' strOrderBy; Nothing or blank means no ordering.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDimension
		Try
			Dim asClause As New List(Of String)
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					asClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If asClause.Count > 0 Then strSql &= " WHERE " & Join(asClause.ToArray, " AND ")
			' The pattern accepts blank text or a comma-separated list of columns, each a bare
			' word or a bracketed name of letters, digits, underscores and spaces, optionally
			' dot-qualified and followed by ASC or DESC in any case. For example "[DimensionName]
			' DESC, Id" passes, while "Id; x" fails because ';' matches no part of the pattern.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' VB's Trim returns "" for Nothing, so both Nothing and whitespace-only text skip the
			' ORDER BY clause.
			If Trim(strOrderBy) <> "" Then strSql &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsDataSet As New clsDsDimension

						sdaAdapter.Fill(dsDataSet, "Dimension")
						Return dsDataSet
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

	End Function


	''' <summary>
	''' Fetches by primary key into a new dataset; the table holds zero rows when no Id matches, and
	''' no exception is raised for that case.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intId As Integer) As clsDsDimension
		Try
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] WHERE [Id] = @Id"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' AddWithValue infers the parameter's SQL type from the Integer argument.
					scCommand.Parameters.AddWithValue("@Id", intId)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsDataSet As New clsDsDimension

						sdaAdapter.Fill(dsDataSet, "Dimension")
						Return dsDataSet
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

	End Function


	''' <summary>
	''' Like GetDataSet by Id but with an optional ordering; the sort text is validated before the
	''' statement is built, so a bad expression fails without opening a connection.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intId As Integer) As clsDsDimension
		Try
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' ORDER BY is appended after the WHERE clause so that the statement stays valid.
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] WHERE [Id] = @Id" & If(Trim(strOrderBy) = "", "", " ORDER BY " & strOrderBy)

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@Id", intId)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsDataSet As New clsDsDimension

						sdaAdapter.Fill(dsDataSet, "Dimension")
						Return dsDataSet
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

	End Function


	''' <summary>
	''' Runs the same query as GetDataSet by Id; the two differ only in the method name in the error
	''' message.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intId As Integer) As clsDsDimension
		Try
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] WHERE [Id] = @Id"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@Id", intId)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsDataSet As New clsDsDimension

						sdaAdapter.Fill(dsDataSet, "Dimension")
						Return dsDataSet
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetRecord: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

	End Function


	''' <summary>
	''' Unlike the Like variants, every parameter, string or not, is compared with equality.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsDimension
		Try
			Dim asClause As New List(Of String)
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' For example "@DimensionName" with value "Region" adds "[DimensionName] =
					' @DimensionName", so only exact matches return.
					asClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If asClause.Count > 0 Then strSql &= " WHERE " & Join(asClause.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsDataSet As New clsDsDimension

						sdaAdapter.Fill(dsDataSet, "Dimension")
						Return dsDataSet
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetRecord: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

	End Function


	''' <summary>
	''' Behaves like GetDataSetLike: string values use LIKE, others equality, and all rows that
	''' match are returned in the dataset.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDimension
		Try
			Dim asClause As New List(Of String)
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					asClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If asClause.Count > 0 Then strSql &= " WHERE " & Join(asClause.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsDataSet As New clsDsDimension

						sdaAdapter.Fill(dsDataSet, "Dimension")
						Return dsDataSet
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetRecord: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

	End Function


	''' <summary>
	''' Reads the whole table on the caller's connection and returns only the first row in whatever
	''' order the server sends it, since no ORDER BY is given.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrDimension
		Dim drDimension As clsDrDimension = Nothing

		Try
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtDimension
						sdaAdapter.Fill(dtTable)
						' An empty result leaves drDimension as Nothing, so callers must check for
						' Nothing rather than expect an exception.
						If dtTable.Rows.Count > 0 Then drDimension = CType(dtTable.Rows(0), clsDrDimension)
					End Using
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

		Return drDimension
	End Function


	''' <summary>
	''' Equality filter as in GetRecord, but on the caller's connection and returning just the first
	''' matching row, or Nothing when none match.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrDimension
		Dim drDimension As clsDrDimension = Nothing

		Try
			Dim asClause As New List(Of String)
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' String values are matched exactly here; use GetDataRowLike for wildcard
					' patterns.
					asClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If asClause.Count > 0 Then strSql &= " WHERE " & Join(asClause.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtDimension
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then drDimension = CType(dtTable.Rows(0), clsDrDimension)
					End Using
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

		Return drDimension
	End Function


	''' <summary>
	''' LIKE filtering for string values as in GetDataSetLike, returning the first matching row or
	''' Nothing.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrDimension
		Dim drDimension As clsDrDimension = Nothing

		Try
			Dim asClause As New List(Of String)
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					asClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If asClause.Count > 0 Then strSql &= " WHERE " & Join(asClause.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtDimension
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then drDimension = CType(dtTable.Rows(0), clsDrDimension)
					End Using
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

		Return drDimension
	End Function


	''' <summary>
	''' Looks up one row by primary key on the caller's connection; an unknown Id gives Nothing.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intId As Integer) As clsDrDimension
		Dim drDimension As clsDrDimension = Nothing

		Try
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] WHERE [Id] = @Id"

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@Id", intId)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtDimension
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then drDimension = CType(dtTable.Rows(0), clsDrDimension)
					End Using
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

		Return drDimension
	End Function


	''' <summary>
	''' Returns a new typed table with every Dimension row; the table is handed to the caller, who
	''' is then responsible for it.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtDimension
		Try
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtDimension

					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

	End Function


	''' <summary>
	''' The sort text comes before the connection in the argument list; it is checked with the same
	''' pattern as the other sort methods before any query runs.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtDimension
		Try
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' No WHERE clause is added, so the ordering applies to the entire table.
			Dim strSql As String = "SELECT [Id]" & ", [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]" & If(Trim(strOrderBy) = "", "", " ORDER BY " & strOrderBy)

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtDimension

					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex2 As Exception
			Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from table ""Dimension"": " & ex2.Message, ex2)
		End Try

	End Function


#End Region


End Class
