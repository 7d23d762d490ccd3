' Reads rows from the Accounting table into typed data objects, running the same ten-column SELECT
' in several shapes: a whole dataset on its own connection, a single row, or a table, each with
' optional filters and sort text. Filters arrive as SqlParameter objects whose names, without the
' leading @, must be Accounting column names. Each filter becomes an equality test, joined with
' AND. In the Like variants, a filter whose value is a String becomes a LIKE test instead.
' GetRecord and GetRecordLike open their own connection, while the other methods use the caller's.
' Every method wraps any failure except a thread abort in an ApplicationException that keeps the
' original as its inner exception.
Partial Friend NotInheritable Class clsDbAccounting

#Region " Class Methods "

#Region " GetRecord "

	''' <summary>
	''' Builds a filtered SELECT from the parameters and opens its own connection from
	''' Settings.RmsConnectionString. It then fills a new clsDsAccounting under the table name
	''' Accounting. With no parameters the WHERE clause is left out and every row is loaded.
	''' </summary>
	Friend Shared Function [GetRecord]( _
	 ParamArray ByVal aspParams() As SqlClient.SqlParameter _
	 ) As clsDsAccounting

		Try
			Dim lstFieldValueParameters As New List(Of String)
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				' A name without a leading @ would not match the placeholder built from it, so it
				' is rejected. This ApplicationException is caught by the handler below and
				' wrapped again with the method prefix.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes @ from both ends, so @StoreID becomes the condition [StoreID] =
				' @StoreID. The parameter name must therefore equal a column of Accounting, or the
				' server rejects the query.
				lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Example: parameters @StoreID and @DetailID give WHERE [StoreID] = @StoreID AND
			' [DetailID] = @DetailID, so a row must satisfy every filter to be returned.
			If lstFieldValueParameters.Count > 0 Then strSqlSelect &= " WHERE " & Join(lstFieldValueParameters.ToArray, " AND ")

			Using scConnection As New SqlClient.SqlConnection([Settings].RmsConnectionString)
				' The connection is opened here, so Fill uses it as it is and leaves it open, and
				' the Using block closes it afterward.
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
					' Each query gets 15 seconds before SqlClient abandons it. A timeout reaches
					' the caller wrapped like any other failure.
					scCommand.CommandTimeout = 15
					' The caller's parameter objects supply the values for the placeholders built
					' above. SqlClient refuses a parameter that already belongs to another
					' command's collection, so callers pass new parameter objects for each call.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetRecord = New clsDsAccounting
						' Fill adds the Accounting table to the new dataset and loads every
						' matching row into it.
						sdaAdapter.Fill(GetRecord, "Accounting")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so the general handler below does not wrap
			' them.
			Throw
		Catch ex As Exception
			' Prefixes the method and table name to the message and keeps the original exception
			' as InnerException for diagnosis.
			Throw New ApplicationException("clsDbAccounting.GetRecord: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Works like GetRecord, except that string-valued filters compare with LIKE. This lets a
	''' caller pass patterns containing % or _ wildcards.
	''' </summary>
	Friend Shared Function [GetRecordLike]( _
	 ParamArray ByVal aspParams() As SqlClient.SqlParameter _
	 ) As clsDsAccounting

		Try
			Dim lstFieldValueParameters As New List(Of String)
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only values whose runtime type is String get LIKE. Numbers, dates, and Nothing
				' or DBNull values keep =. Example: @Description = "Cash%" and @StoreID = 2 give
				' WHERE [Description] LIKE @Description AND [StoreID] = @StoreID.
				If TypeOf spParam.Value Is String Then
					lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstFieldValueParameters.Count > 0 Then strSqlSelect &= " WHERE " & Join(lstFieldValueParameters.ToArray, " AND ")

			Using scConnection As New SqlClient.SqlConnection([Settings].RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsAccounting
						sdaAdapter.Fill(GetRecordLike, "Accounting")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetRecord: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region " GetDataRow "

	''' <summary>
	''' Loads every row of Accounting through the caller's connection and returns the first row the
	''' server sends. It returns Nothing when the table is empty. With no ORDER BY, the server
	''' decides which row comes first.
	''' </summary>
	Friend Shared Overloads Function [GetDataRow]( _
	 ByVal scConnection As SqlClient.SqlConnection _
	 ) As clsDbAccounting.clsDrAccounting

		Dim drRow As clsDrAccounting = Nothing

		Try
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]"
			Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtTable As New clsDtAccounting
						' Fill opens the connection if it is closed and closes it again afterward,
						' so callers may pass it either open or closed.
						sdaAdapter.Fill(dtTable)
						' Only the first row is kept; any other rows loaded into the table are
						' ignored.
						If dtTable.Rows.Count > 0 Then
							drRow = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' Thread aborts pass through unwrapped, as in the other methods.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

		Return drRow

	End Function

	''' <summary>
	''' Works like the unfiltered overload but restricts the rows with the AND-joined parameter
	''' filters. It returns Nothing when no row matches and only the first row when several match.
	''' </summary>
	Friend Shared Overloads Function [GetDataRow]( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray ByVal aspParams() As SqlClient.SqlParameter _
	 ) As clsDbAccounting.clsDrAccounting

		Dim drRow As clsDrAccounting = Nothing

		Try
			Dim lstFieldValueParameters As New List(Of String)
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				' The @ check runs before any query is sent, so a badly named parameter fails
				' without touching the database.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstFieldValueParameters.Count > 0 Then strSqlSelect &= " WHERE " & Join(lstFieldValueParameters.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtTable As New clsDtAccounting
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drRow = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

		Return drRow

	End Function

	''' <summary>
	''' Single-row form of the LIKE filtering: it returns the first row matching every filter, with
	''' LIKE for String values and = for the rest, or Nothing.
	''' </summary>
	Friend Shared Overloads Function [GetDataRowLike]( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray ByVal aspParams() As SqlClient.SqlParameter _
	 ) As clsDbAccounting.clsDrAccounting

		Dim drRow As clsDrAccounting = Nothing

		Try
			Dim lstFieldValueParameters As New List(Of String)
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' A String value gets LIKE even when it holds no wildcard. In that case the match
				' behaves much like equality.
				If TypeOf spParam.Value Is String Then
					lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstFieldValueParameters.Count > 0 Then strSqlSelect &= " WHERE " & Join(lstFieldValueParameters.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtTable As New clsDtAccounting
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drRow = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

		Return drRow

	End Function

	Friend Shared Overloads Function [GetDataRow]( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal [intID] As System.Int32 _
	 ) As clsDbAccounting.clsDrAccounting

		Dim drRow As clsDrAccounting = Nothing

		Try
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]" & _
			 " WHERE [ID] = @ID"
			Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", [intID])
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtTable As New clsDtAccounting
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drRow = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataRow: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

		Return drRow

	End Function

#End Region

#Region " GetDataTable "

	''' <summary>
	''' Returns every row of Accounting in a new clsDtAccounting. When the table has no rows it
	''' returns an empty table, not Nothing.
	''' </summary>
	Friend Shared Overloads Function [GetDataTable]( _
	 ByVal scConnection As SqlClient.SqlConnection _
	 ) As clsDbAccounting.clsDtAccounting

		Try
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]"
			Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtAccounting
					sdaAdapter.Fill(dtTable)
					' Returning inside the Using blocks still disposes the adapter and command
					' first. The table is outside any Using, so it reaches the caller intact.
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' strOrderBy is appended verbatim after ORDER BY, so it must be valid SQL sort text such as
	''' "[DisplayPosition], [ID] DESC". An empty string leaves ORDER BY with nothing after it; the
	''' server rejects that, and the caller gets the wrapped ApplicationException.
	''' </summary>
	Friend Shared Overloads Function [GetDataTableSort](ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection _
	 ) As clsDbAccounting.clsDtAccounting

		Try
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting] ORDER BY " & strOrderBy
			Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtAccounting
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Filtered table read: each parameter adds an = test and the tests are joined with AND. With
	''' no parameters the result is the same as the unfiltered overload.
	''' </summary>
	Friend Shared Overloads Function [GetDataTable]( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray ByVal aspParams() As SqlClient.SqlParameter _
	 ) As clsDbAccounting.clsDtAccounting

		Try
			Dim lstFieldValueParameters As New List(Of String)
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' An empty parameter array leaves the list empty, so no WHERE clause is added and the
			' whole table is returned.
			If lstFieldValueParameters.Count > 0 Then strSqlSelect &= " WHERE " & Join(lstFieldValueParameters.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtAccounting
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Filters with = tests like the overload above, then sorts the result with the caller's sort
	''' text.
	''' </summary>
	Friend Shared Overloads Function [GetDataTableSort](ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray ByVal aspParams() As SqlClient.SqlParameter _
	 ) As clsDbAccounting.clsDtAccounting

		Try
			Dim lstFieldValueParameters As New List(Of String)
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstFieldValueParameters.Count > 0 Then strSqlSelect &= " WHERE " & Join(lstFieldValueParameters.ToArray, " AND ")
			' ORDER BY is appended after the WHERE clause because SQL requires that order.
			' Example: a @StoreID filter with "[DisplayPosition]" gives ... WHERE [StoreID] =
			' @StoreID ORDER BY [DisplayPosition].
			strSqlSelect &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtAccounting
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Table form of the LIKE filtering: String values compare with LIKE and other values with =,
	''' all joined with AND. With no parameters it returns every row.
	''' </summary>
	Friend Shared Overloads Function [GetDataTableLike]( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray ByVal aspParams() As SqlClient.SqlParameter _
	 ) As clsDbAccounting.clsDtAccounting

		Try
			Dim lstFieldValueParameters As New List(Of String)
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice depends on each parameter's Value at call time, so the same column
				' can be pattern-matched in one call and compared exactly in another.
				If TypeOf spParam.Value Is String Then
					lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstFieldValueParameters.Count > 0 Then strSqlSelect &= " WHERE " & Join(lstFieldValueParameters.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtAccounting
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the LIKE filtering with caller-supplied sort text, which is placed after the WHERE
	''' clause.
	''' </summary>
	Friend Shared Overloads Function [GetDataTableLikeSort](ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray ByVal aspParams() As SqlClient.SqlParameter _
	 ) As clsDbAccounting.clsDtAccounting

		Try
			Dim lstFieldValueParameters As New List(Of String)
			Dim strSqlSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition]" & _
			 " FROM [Accounting]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFieldValueParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstFieldValueParameters.Count > 0 Then strSqlSelect &= " WHERE " & Join(lstFieldValueParameters.ToArray, " AND ")
			' Example: @Description = "Tax%" with "[StoreID], [DisplayPosition]" gives WHERE
			' [Description] LIKE @Description ORDER BY [StoreID], [DisplayPosition].
			strSqlSelect &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlClient.SqlCommand(strSqlSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtAccounting
					sdaAdapter.Fill(dtTable)
					' The returned table may be empty but is never Nothing. Failures surface only
					' as exceptions.
					Return dtTable
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccounting.GetDataTable: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#End Region

End Class
