' Reads rows of the LimitEntry table from SQL Server into typed containers: a single row, a typed
' data table or a typed data set. Every method takes the same path: build the SELECT text, open a
' connection from Settings.RmsConnectionString, run a command with a 15-second timeout through a
' SqlDataAdapter, and fill a new container. The filtered overloads turn each SqlParameter name
' into a column condition, so parameter names must match column names. Thread aborts pass through
' unchanged. Any other failure, including a rejected parameter name, is rethrown as an
' ApplicationException that carries the original error as its inner exception.
Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbLimitEntry

#Region " GetData "

	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrLimitEntry

		' Stays Nothing unless the fill produces at least one row, which is how callers can tell
		' that the ID was not found.
		Dim drReturn As clsDrLimitEntry = Nothing

		Try
			' Get the SQL
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] WHERE [ID] = @ID"

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				' The connection is opened before the adapter fills, and Fill leaves an already
				' open connection open. The Using block closes it even when an exception skips the
				' explicit Close below.
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					' The timeout is in seconds, so a query that runs longer than 15 seconds fails
					' and is reported through the wrapping catch below.
					cmSql.CommandTimeout = 15

					' Add parameters
					cmSql.Parameters.AddWithValue("@ID", intID)

					' Get an adapter and data table
					Using adSql As New SqlDataAdapter(cmSql)
						' The typed table supplies the columns the adapter fills. The cast below
						' assumes its rows are clsDrLimitEntry instances.
						Using dt As New clsDtLimitEntry

							' Fill table
							adSql.Fill(dt)

							' Get first row
							If dt.Rows.Count > 0 Then
								' Only the first row is taken, so if several rows shared the ID
								' the rest would be ignored.
								drReturn = DirectCast(dt.Rows(0), clsDrLimitEntry)
							End If
						End Using
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' Caught ahead of the general handler so a thread abort is rethrown as is instead of
			' being wrapped.
			Throw

		Catch ex As Exception
			' Every other failure becomes an ApplicationException whose message names the method
			' and table and whose InnerException keeps the original error and its stack trace.
			Throw New ApplicationException("clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return drReturn

	End Function

	''' <summary>
	''' Loads every row of LimitEntry with no filter and no ordering, so row order is whatever the
	''' server returns. A call to GetDataTable with no arguments resolves to this overload rather
	''' than the ParamArray one.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtLimitEntry

		Dim dt As clsDtLimitEntry

		Try
			' Get the SQL
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15

					' Get an adapter and data table
					Using adSql As New SqlDataAdapter(cmSql)
						' The table is created only once the connection and command exist. If
						' anything fails, the method throws, so dt is never returned unassigned.
						dt = New clsDtLimitEntry

						' Fill table
						adSql.Fill(dt)
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

	''' <summary>
	''' Appends strOrderBy verbatim after ORDER BY, so it must be a complete ordering list in SQL
	''' syntax, for example "[ItemID] DESC, [ID]". An empty string yields SQL the server rejects,
	''' and that error surfaces as the wrapped ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtLimitEntry

		Dim dt As clsDtLimitEntry

		Try
			' Get the SQL
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] ORDER BY " & strOrderBy

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15

					' Get an adapter and data table
					Using adSql As New SqlDataAdapter(cmSql)
						dt = New clsDtLimitEntry

						' Fill table
						adSql.Fill(dt)
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

	''' <summary>
	''' Filters by equality on every supplied parameter, joined with AND. With no parameters it
	''' returns all rows.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtLimitEntry

		Dim dt As clsDtLimitEntry

		Try
			' Get the SQL
			Dim astrWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"
			'	Add parameters
			For Each spParam As SqlParameter In aspParams
				' Each name must start with '@' because the same name serves both as the SQL
				' placeholder and, once stripped, as the column name. This check runs inside the
				' Try, so its error reaches the caller wrapped in the outer ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' For example, a parameter named @ItemID becomes "[ItemID] = @ItemID". Trim
				' removes '@' from both ends of the name, so the column must be spelled exactly as
				' the parameter name after its '@'.
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Two parameters, @ItemID and @Units, give " WHERE [ItemID] = @ItemID AND [Units] =
			' @Units". With none the clause is left off and every row is read.
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15
					' The caller's own parameter objects are attached to the command. AddRange
					' refuses a SqlParameter that another command's collection already holds, so
					' each call needs fresh parameter objects.
					cmSql.Parameters.AddRange(aspParams)

					' Get an adapter and data table
					Using adSql As New SqlDataAdapter(cmSql)
						dt = New clsDtLimitEntry

						' Fill table
						adSql.Fill(dt)
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

	''' <summary>
	''' Combines the equality filter with strOrderBy. The WHERE clause is built first because ORDER
	''' BY has to follow it in the statement.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtLimitEntry

		Dim dt As clsDtLimitEntry

		Try
			' Get the SQL
			Dim astrWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"
			'	Add parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			' For example, "[Units] DESC" with @ItemID gives "... WHERE [ItemID] = @ItemID ORDER
			' BY [Units] DESC".
			strSQL &= " ORDER BY " & strOrderBy

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)

					' Get an adapter and data table
					Using adSql As New SqlDataAdapter(cmSql)
						dt = New clsDtLimitEntry

						' Fill table
						adSql.Fill(dt)
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

	''' <summary>
	''' Works like the equality filter, except that string-valued parameters are compared with LIKE,
	''' so callers can pass wildcard patterns.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtLimitEntry

		Dim dt As clsDtLimitEntry

		Try
			' Get the SQL
			Dim astrWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"
			'	Add parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The runtime type of Value picks the operator. A String such as "A%" gives
				' "[ItemID] LIKE @ItemID", while an Integer 5 gives "[ItemID] = @ItemID". A
				' parameter holding Nothing or DBNull is not a String and so uses "=".
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)

					' Get an adapter and data table
					Using adSql As New SqlDataAdapter(cmSql)
						dt = New clsDtLimitEntry

						' Fill table
						adSql.Fill(dt)
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

	''' <summary>
	''' Pattern filter plus ordering. The ORDER BY text is appended after the WHERE clause exactly
	''' as given, under the same rules as the other sorted overloads.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtLimitEntry

		Dim dt As clsDtLimitEntry

		Try
			' Get the SQL
			Dim astrWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"
			'	Add parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			strSQL &= " ORDER BY " & strOrderBy

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)

					' Get an adapter and data table
					Using adSql As New SqlDataAdapter(cmSql)
						dt = New clsDtLimitEntry

						' Fill table
						adSql.Fill(dt)
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

	''' <summary>
	''' Unlike GetDataRow, this returns the filled table itself, which is empty rather than Nothing
	''' when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtLimitEntry

		Dim dt As clsDtLimitEntry

		Try
			' Get the SQL
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] WHERE [ID] = @ID"

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15

					' Add parameters
					cmSql.Parameters.AddWithValue("@ID", intID)

					' Get an adapter and data table
					Using adSql As New SqlDataAdapter(cmSql)
						dt = New clsDtLimitEntry

						' Fill table
						adSql.Fill(dt)
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtLimitEntry

		Dim dt As clsDtLimitEntry

		Try
			' Get the SQL
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15

					' Add parameters
					cmSql.Parameters.AddWithValue("@ID", intID)

					' Get an adapter and data table
					Using adSql As New SqlDataAdapter(cmSql)
						dt = New clsDtLimitEntry

						' Fill table
						adSql.Fill(dt)
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return dt

	End Function

	''' <summary>
	''' Fills a new typed data set with all rows of LimitEntry, unfiltered and unordered.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsLimitEntry

		Dim ds As clsDsLimitEntry

		Try
			' Get the SQL
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15

					' Get an adapter and data set
					Using adSql As New SqlDataAdapter(cmSql)
						' Fill with a table name maps the result into the data set's "LimitEntry"
						' table and creates that table if the set lacks it, so callers find the
						' rows under that name.
						ds = New clsDsLimitEntry

						' Fill set
						adSql.Fill(ds, "LimitEntry")
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataSet: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return ds

	End Function

	''' <summary>
	''' Data-set form of the ordered load. strOrderBy follows the same rules as in GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsLimitEntry

		Dim ds As clsDsLimitEntry

		Try
			' Get the SQL
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]" & " ORDER BY " & strOrderBy

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15

					' Get an adapter and data set
					Using adSql As New SqlDataAdapter(cmSql)
						ds = New clsDsLimitEntry

						' Fill set
						adSql.Fill(ds, "LimitEntry")
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataSet: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return ds

	End Function

	''' <summary>
	''' Data-set form of the equality filter. The WHERE text is built exactly as in the table
	''' version, and the same '@' rule and fresh-parameter requirement apply.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsLimitEntry

		Dim ds As clsDsLimitEntry

		Try
			' Get the SQL
			Dim astrWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"
			'	Add parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)

					' Get an adapter and data set
					Using adSql As New SqlDataAdapter(cmSql)
						ds = New clsDsLimitEntry

						' Fill set
						adSql.Fill(ds, "LimitEntry")
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataSet: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		Return ds

	End Function

	''' <summary>
	''' Data-set form of the filtered, ordered load. Conditions are joined with AND, strOrderBy is
	''' then appended, and the rows land in the set's "LimitEntry" table.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsLimitEntry

		Dim ds As clsDsLimitEntry

		Try
			' Get the SQL
			Dim astrWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"
			'	Add parameters
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			strSQL &= " ORDER BY " & strOrderBy

			' Get a connection
			Using cnSql As New SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()

				' Get a command
				Using cmSql As New SqlCommand(strSQL, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)

					' Get an adapter and data set
					Using adSql As New SqlDataAdapter(cmSql)
						ds = New clsDsLimitEntry

						' Fill set
						adSql.Fill(ds, "LimitEntry")
					End Using
				End Using

				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataSet: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)

		End Try

		' Reached only after a successful fill. On any failure the method throws instead of
		' returning.
		Return ds

	End Function

#End Region

End Class
