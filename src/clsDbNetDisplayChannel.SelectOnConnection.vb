Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbNetDisplayChannel

	''' <summary>
	''' Rejects sort expressions that are anything but a comma-separated list of column names, each optionally followed by ASC or DESC
	''' </summary>
	''' <param name="strOrderBy">Sort expression for the ORDER BY clause</param>
	Private Shared Sub ValidateSortExpression(ByVal strOrderBy As String)
		' Nothing and the empty string both fail, because the pattern needs at least one
		' column. Each column may be followed by ASC or DESC, so "Name DESC, ID" passes. Quotes,
		' semicolons, hyphens, parentheses and extra words are rejected, which rules out function
		' calls, comment markers and further statements.
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
	End Sub

#Region "GetByCriteria"
	''' <summary>
	''' Returns first row from the NetDisplayChannel table based on conditions passed in via parameters array
	''' </summary>
	''' <param name="scConnection">An open and valid SqlConnection object</param>
	''' <param name="aspParams">A variable number of SqlParameter objects containing the conditions to be met</param>
	''' <returns>clsDrNetDisplayChannel</returns>
	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDrNetDisplayChannel

		Dim objDataRow As clsDrNetDisplayChannel = Nothing

		Try

			Dim alsWhere As New List(Of String)

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

			For Each spThis As SqlParameter In aspParams
				' The name is used both as the placeholder and, after stripping the '@', as the
				' column name, so it must start with '@' to bind as a parameter.
				If spThis.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				' The column is taken from the parameter name. For example, "@Name" gives "[Name]
				' = @Name", so each parameter name must match a column exactly. Trim removes '@'
				' from both ends, not only the leading one.
				alsWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next

			' With no parameters there is no WHERE clause and the whole table is read. Several
			' parameters are combined with AND, so a row must meet every condition.
			If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				' CommandTimeout is in seconds; a query running longer than 15 seconds fails and
				' is reported through the catch below.
				cmdExecute.CommandTimeout = 15

				' The caller's parameter objects are attached as they are. ADO.NET allows an
				' SqlParameter in only one parameter collection at a time, so the same objects
				' cannot be added to another command while they are still held here.
				cmdExecute.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					Using dtblTemp As New clsDtNetDisplayChannel
						daAdapter.Fill(dtblTemp)
						' Only the first returned row is kept and any further matches are ignored.
						' With no ORDER BY, which row comes first is up to the server.
						If dtblTemp.Rows.Count > 0 Then objDataRow = dtblTemp.Rows(0)
					End Using

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			' Rethrown unchanged so a thread abort is not wrapped and reported as a data error by
			' the general handler below.
			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		' Nothing when no row matches, so callers must check before use.
		Return objDataRow

	End Function
	''' <summary>
	''' Returns first row from the NetDisplayChannel table based on conditions passed in via parameters array
	''' </summary>
	''' <param name="scConnection">A valid and open SqlConnection object</param>
	''' <param name="aspParams">A variable number of SqlParameter objects containing the conditions to be met</param>
	''' <returns>clsDrNetDisplayChannel</returns>
	''' <remarks>Automatically uses the LIKE operator for matching</remarks>
	Friend Shared Function GetDataRowLike( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDrNetDisplayChannel

		Dim objDataRow As clsDrNetDisplayChannel = Nothing

		Try

			Dim alsWhere As New List(Of String)

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

			For Each spThis As SqlParameter In aspParams
				If spThis.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				' Only String values use LIKE. For example, @Name = "Front%" gives "[Name] LIKE
				' @Name" and matches every name starting with "Front". Values of other types,
				' including DBNull, fall through to "=". The % and _ characters in a string value
				' act as wildcards, so a literal one must be written as "[%]" or "[_]".
				If TypeOf spThis.Value Is String Then
					alsWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					alsWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next

			If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				cmdExecute.CommandTimeout = 15

				cmdExecute.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					Using dtblTemp As New clsDtNetDisplayChannel
						daAdapter.Fill(dtblTemp)
						' As in GetDataRow, only the first match is returned, and with a pattern
						' several rows may match.
						If dtblTemp.Rows.Count > 0 Then objDataRow = dtblTemp.Rows(0)
					End Using

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		' Nothing when no row matches the patterns.
		Return objDataRow

	End Function

#End Region

#Region "GetByID"
	''' <summary>
	''' Returns first row from the NetDisplayChannel table based on the primary key value
	''' </summary>
	''' <param name="scConnection">Open and valid SqlConnection object</param>
	''' <param name="intID">Primary key value</param>
	''' <returns>clsDrNetDisplayChannel</returns>
	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Integer _
	) As clsDrNetDisplayChannel

		Dim objDataRow As clsDrNetDisplayChannel = Nothing

		Try

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]" & _
							" WHERE [ID] = @ID"

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				cmdExecute.CommandTimeout = 15

				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				cmdExecute.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					Using dtblTemp As New clsDtNetDisplayChannel
						daAdapter.Fill(dtblTemp)
						' At most one row is kept even if several share the ID.
						If dtblTemp.Rows.Count > 0 Then objDataRow = dtblTemp.Rows(0)
					End Using

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		Return objDataRow

	End Function

#End Region

#Region "GetAll"
	''' <summary>
	''' Gets all the data for the NetDisplayChannel table
	''' </summary>
	''' <param name="scConnection">Open and valid SqlConnection object</param>
	''' <returns>clsDtNetDisplayChannel</returns>
	Friend Shared Function GetDataTable( _
		ByVal scConnection As SqlConnection _
	) As clsDtNetDisplayChannel

		Dim dtblData As clsDtNetDisplayChannel

		Try

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				cmdExecute.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					' The table is created only just before Fill. If the command fails, the
					' exception is wrapped and no partly filled table is returned.
					dtblData = New clsDtNetDisplayChannel
					daAdapter.Fill(dtblData)

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		' Returns an empty table, not Nothing, when the table has no rows.
		Return dtblData

	End Function
	''' <summary>
	''' Gets all the data for the NetDisplayChannel table
	''' </summary>
	''' <param name="scConnection">Open and valid SqlConnection object</param>
	''' <returns>clsDtNetDisplayChannel</returns>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection _
	) As clsDtNetDisplayChannel

		Dim dtblData As clsDtNetDisplayChannel

		Try

			' Validation is inside the Try, so a rejected sort expression reaches the caller
			' wrapped in the "Error retrieving data" exception, with the original as
			' InnerException.
			ValidateSortExpression(strOrderBy)

			' strOrderBy is inserted as SQL text rather than as a parameter, because ORDER BY
			' cannot take column names from parameters. The check above must run before this
			' concatenation.
			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]" & _
					  " ORDER BY " & strOrderBy

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				cmdExecute.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					dtblData = New clsDtNetDisplayChannel
					daAdapter.Fill(dtblData)

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		Return dtblData

	End Function
	''' <summary>
	''' Returns data from the NetDisplayChannel table based on conditions passed in via parameters array
	''' </summary>
	''' <param name="scConnection">Open and valid SqlConnection object</param>
	''' <param name="aspParams">A variable number of SqlParameter objects containing the conditions to be met</param>
	''' <returns>clsDtNetDisplayChannel</returns>
	Friend Shared Function GetDataTable( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtNetDisplayChannel

		Dim dtblData As clsDtNetDisplayChannel

		Try

			Dim alsWhere As New List(Of String)

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

			For Each spThis As SqlParameter In aspParams
				If spThis.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				' Same rule as GetDataRow: every parameter name, minus the '@', must be a column
				' name, and conditions are joined with AND.
				alsWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next

			If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				cmdExecute.CommandTimeout = 15

				cmdExecute.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					dtblData = New clsDtNetDisplayChannel
					daAdapter.Fill(dtblData)

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		Return dtblData

	End Function
	''' <summary>
	''' Returns data from the NetDisplayChannel table based on conditions passed in via parameters array
	''' </summary>
	''' <param name="scConnection">Open and valid SqlConnection object</param>
	''' <param name="aspParams">A variable number of SqlParameter objects containing the conditions to be met</param>
	''' <returns>clsDtNetDisplayChannel</returns>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtNetDisplayChannel

		Dim dtblData As clsDtNetDisplayChannel

		Try

			Dim alsWhere As New List(Of String)

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

			For Each spThis As SqlParameter In aspParams
				If spThis.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				alsWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next

			If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

			' Must stay before the ORDER BY text is appended. The WHERE part needs no such check
			' because its values travel as parameters.
			ValidateSortExpression(strOrderBy)

			' With no parameters this gives "... FROM [NetDisplayChannel] ORDER BY x" with no
			' WHERE clause.
			strSelect &= " ORDER BY " & strOrderBy

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				cmdExecute.CommandTimeout = 15

				cmdExecute.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					dtblData = New clsDtNetDisplayChannel
					daAdapter.Fill(dtblData)

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		Return dtblData

	End Function
	''' <summary>
	''' Returns data from the NetDisplayChannel table based on conditions passed in via parameters array
	''' </summary>
	''' <param name="scConnection">Open and valid SqlConnection object</param>
	''' <param name="aspParams">A variable number of SqlParameter objects containing the conditions to be met</param>
	''' <returns>clsDtNetDisplayChannel</returns>
	''' <remarks>Automatically uses the LIKE operator for matching</remarks>
	Friend Shared Function GetDataTableLike( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtNetDisplayChannel

		Dim dtblData As clsDtNetDisplayChannel

		Try

			Dim alsWhere As New List(Of String)

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

			For Each spThis As SqlParameter In aspParams
				If spThis.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				' Same rule as GetDataRowLike: String values match by pattern and all other values
				' match exactly.
				If TypeOf spThis.Value Is String Then
					alsWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					alsWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next

			If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				cmdExecute.CommandTimeout = 15

				cmdExecute.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					dtblData = New clsDtNetDisplayChannel
					daAdapter.Fill(dtblData)

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		' An empty table is returned when nothing matches.
		Return dtblData

	End Function
	''' <summary>
	''' Returns data from the NetDisplayChannel table based on conditions passed in via parameters array
	''' </summary>
	''' <param name="scConnection">Open and valid SqlConnection object</param>
	''' <param name="aspParams">A variable number of SqlParameter objects containing the conditions to be met</param>
	''' <returns>clsDtNetDisplayChannel</returns>
	''' <remarks>Automatically uses the LIKE operator for matching</remarks>
	Friend Shared Function GetDataTableLikeSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtNetDisplayChannel

		Dim dtblData As clsDtNetDisplayChannel

		Try

			Dim alsWhere As New List(Of String)

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

			For Each spThis As SqlParameter In aspParams
				If spThis.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				If TypeOf spThis.Value Is String Then
					alsWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					alsWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next

			If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

			' Checked after the WHERE clause is built but before it is joined to the ORDER BY
			' text. A rejected expression is wrapped by the catch below.
			ValidateSortExpression(strOrderBy)

			strSelect &= " ORDER BY " & strOrderBy

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				cmdExecute.CommandTimeout = 15

				cmdExecute.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					dtblData = New clsDtNetDisplayChannel
					daAdapter.Fill(dtblData)

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		Return dtblData

	End Function

	''' <summary>
	''' Returns data from the NetDisplayChannel table based on the primary key value
	''' </summary>
	''' <param name="scConnection">Open and valid SqlConnection object</param>
	''' <param name="intID">Primary key value</param>
	''' <returns>clsDtNetDisplayChannel</returns>
	Friend Shared Function GetDataTable( _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Integer _
	) As clsDtNetDisplayChannel

		Dim dtblData As clsDtNetDisplayChannel

		Try

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]" & _
					  " WHERE [ID] = @ID"

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				cmdExecute.CommandTimeout = 15

				' Same inferred int type as the row lookup by ID.
				cmdExecute.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					dtblData = New clsDtNetDisplayChannel
					daAdapter.Fill(dtblData)

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		' Unlike the row version, this returns every row with the ID, or an empty table.
		Return dtblData

	End Function
	''' <summary>
	''' Returns data from the NetDisplayChannel table based on the primary key value
	''' </summary>
	''' <param name="scConnection">Open and valid SqlConnection object</param>
	''' <param name="intID">Primary key value</param>
	''' <returns>clsDtNetDisplayChannel</returns>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Integer _
	) As clsDtNetDisplayChannel

		Dim dtblData As clsDtNetDisplayChannel

		Try

			' Validated before the statement text is built. Sorting only matters if more than one
			' row shares the ID.
			ValidateSortExpression(strOrderBy)

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]" & _
					  " WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cmdExecute As New SqlCommand(strSelect, scConnection)

				cmdExecute.CommandTimeout = 15

				cmdExecute.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmdExecute)

					dtblData = New clsDtNetDisplayChannel
					daAdapter.Fill(dtblData)

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		Return dtblData

	End Function

#End Region

#Region "GetDataSet"

	''' <summary>
	''' Returns a dataset containing a complete "NetDisplayChannel" table
	''' </summary>
	''' <param name="scConnection">An open and valid sql database connection</param>
	''' <returns>clsDsNetDisplayChannel</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsNetDisplayChannel

		Dim dsData As clsDsNetDisplayChannel

		Try

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

			Using objCommand As New SqlCommand(strSelect, scConnection)

				objCommand.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(objCommand)

					dsData = New clsDsNetDisplayChannel
					' The source table name must match the typed table in clsDsNetDisplayChannel
					' so the rows go into that table. A different name would make Fill add a
					' separate untyped table instead.
					daAdapter.Fill(dsData, "NetDisplayChannel")

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		Return dsData

	End Function

	''' <summary>
	''' Returns a dataset containing a complete "NetDisplayChannel" table
	''' </summary>
	''' <param name="scConnection">An open and valid sql database connection</param>
	''' <returns>clsDsNetDisplayChannel</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsNetDisplayChannel

		Dim dsData As clsDsNetDisplayChannel

		Try

			' Same validation as GetDataTableSort. A failure is wrapped by the catch below.
			ValidateSortExpression(strOrderBy)

			Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]" & _
					  " ORDER BY " & strOrderBy

			Using objCommand As New SqlCommand(strSelect, scConnection)

				objCommand.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(objCommand)

					dsData = New clsDsNetDisplayChannel
					' Same table name rule as GetDataSet.
					daAdapter.Fill(dsData, "NetDisplayChannel")

				End Using

			End Using

		Catch tex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' add additional error information:
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

		Return dsData

	End Function

#End Region

End Class
