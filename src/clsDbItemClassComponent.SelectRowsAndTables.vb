' Reads rows of the ItemClassComponent table into the typed clsDtItemClassComponent table and
' returns either the first row or the whole filled table. Every method runs the same ten-column
' SELECT. Most also add a WHERE clause built from the names of the caller's SqlParameter objects,
' using equality, or LIKE for string values in the Like variants. The Sort variants also add an
' ORDER BY list that ValidateOrderBy checks first. Each call opens its own connection from
' Settings.RmsConnectionString, fills through a SqlDataAdapter and keeps no state between calls.
' Failures other than thread aborts reach callers as ApplicationException with the original as
' InnerException.
Partial Friend NotInheritable Class clsDbItemClassComponent

#Region " GetDataRow "

	''' <summary>
	''' Get the first record in the table.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow() As clsDrItemClassComponent
		' Stays Nothing when no row is read, so callers must test for Nothing rather than expect
		' an exception for an empty table.
		Dim drResult As clsDrItemClassComponent = Nothing

		Try
			' There is no WHERE or ORDER BY here, so the row returned is whichever the server
			' sends first; SQL promises no particular order.
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					' Fifteen seconds instead of the SqlCommand default of thirty; a slower query
					' raises a timeout that the general catch below wraps.
					cm.CommandTimeout = 15
					Using da As New SqlClient.SqlDataAdapter(cm)
						Using dtResult As New clsDtItemClassComponent
							da.Fill(dtResult)
							' The DirectCast relies on the typed table producing
							' clsDrItemClassComponent rows; only row 0 is kept, and the table
							' itself is disposed by the Using.
							If dtResult.Rows.Count > 0 Then drResult = DirectCast(dtResult.Rows(0), clsDrItemClassComponent)
						End Using
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort keeps its own type instead of being wrapped by
			' the general handler below.
			Throw

		Catch ex As Exception
			' Wraps every other failure, keeping the original as InnerException and appending its
			' message, so callers only need to catch one exception type.
			Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return drResult

	End Function

	''' <summary>
	''' Get a single record, identified by the WHERE clause
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrItemClassComponent
		Dim drResult As clsDrItemClassComponent = Nothing

		Try
			Dim lstClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Get the WHERE clause.
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Make sure the parameter name is bracketed with "[" and "]"
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Each parameter yields one clause: "@ItemClassID" becomes "[ItemClassID] =
				' @ItemClassID". Trim strips '@' from both ends, so the name after the '@' must
				' match a column name exactly or the server rejects the query.
				lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstClauses.Count > 0 Then
				' For @ItemClassID and @Quantity the text ends in "WHERE [ItemClassID] =
				' @ItemClassID AND [Quantity] = @Quantity"; with an empty array no WHERE is added
				' and the first row of the whole table comes back.
				strSQL &= " WHERE " & Join(lstClauses.ToArray(), " AND ")
			End If

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' The same parameter objects that named the clauses supply the values, so
					' values travel as parameters and are never spliced into the SQL text.
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						Using dtResult As New clsDtItemClassComponent
							da.Fill(dtResult)
							' If several rows match, only the first is returned, and which one
							' that is stays unspecified because the query has no ORDER BY.
							If dtResult.Rows.Count > 0 Then drResult = DirectCast(dtResult.Rows(0), clsDrItemClassComponent)
						End Using
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Also catches the missing '@' exception thrown in the loop above, so that message
			' arrives wrapped inside a second ApplicationException.
			Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return drResult

	End Function

	''' <summary>
	''' Get a single record, identified by the WHERE clause, using a "LIKE" statement for any string parameters
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrItemClassComponent
		Dim drResult As clsDrItemClassComponent = Nothing

		Try
			Dim lstClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Get the WHERE clause.
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Make sure the parameter name is bracketed with "[" and "]"
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values compare with LIKE, so % and _ inside the value act as wildcards
				' that the caller must supply; none are added here. Any other value, including
				' Nothing or DBNull, falls to the = branch.
				If TypeOf spParam.Value Is String Then
					lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstClauses.Count > 0 Then
				' For @Detail1 = "Red%" and @ItemID = 7 the text ends in "WHERE [Detail1] LIKE
				' @Detail1 AND [ItemID] = @ItemID", matching rows whose Detail1 starts with Red
				' and whose ItemID is 7.
				strSQL &= " WHERE " & Join(lstClauses.ToArray(), " AND ")
			End If

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						Using dtResult As New clsDtItemClassComponent
							da.Fill(dtResult)
							' As in the equality version, only the first matching row is returned;
							' the rest are discarded.
							If dtResult.Rows.Count > 0 Then drResult = DirectCast(dtResult.Rows(0), clsDrItemClassComponent)
						End Using
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return drResult

	End Function

	''' <summary>
	''' Get a single row, identified by its Primary Key.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrItemClassComponent
		Dim drResult As clsDrItemClassComponent = Nothing

		Try
			' Looks the row up by its [ID] column; when no row has this value the result is
			' Nothing.
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE [ID] = @ID"

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as an int.
					cm.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cm)
						Using dtResult As New clsDtItemClassComponent
							da.Fill(dtResult)
							If dtResult.Rows.Count > 0 Then drResult = DirectCast(dtResult.Rows(0), clsDrItemClassComponent)
						End Using
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return drResult

	End Function

#End Region

#Region " GetDataTable "

	''' <summary>
	''' Retrieve the entire table.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTable() As clsDtItemClassComponent
		' Assigned only inside the Using; any path that leaves without assigning it throws, so the
		' Return never sees it unset.
		Dim dtResult As clsDtItemClassComponent

		Try
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					Using da As New SqlClient.SqlDataAdapter(cm)
						' Created here but not disposed, unlike in the GetDataRow methods: the
						' filled table is handed to the caller, who owns it. An empty table, not
						' Nothing, means no rows.
						dtResult = New clsDtItemClassComponent
						da.Fill(dtResult)
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtResult

	End Function

	''' <summary>
	''' Retrieve the entire table, in the specified order.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to order by.</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtItemClassComponent
		Dim dtResult As clsDtItemClassComponent

		Try
			' Checked before concatenation because an ORDER BY list cannot be passed as a
			' parameter and goes straight into the SQL text.
			ValidateOrderBy(strOrderBy)
			' "[ItemID], Quantity DESC" yields "... FROM [ItemClassComponent] ORDER BY [ItemID],
			' Quantity DESC"; the list is used exactly as given.
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] ORDER BY " & strOrderBy

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					Using da As New SqlClient.SqlDataAdapter(cm)
						dtResult = New clsDtItemClassComponent
						da.Fill(dtResult)
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtResult

	End Function

	''' <summary>
	''' Retrieve the table, filtered by the WHERE clause.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemClassComponent
		Dim dtResult As clsDtItemClassComponent

		Try
			Dim lstClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Get the WHERE clause.
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Make sure the parameter name is bracketed with "[" and "]"
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstClauses.Count > 0 Then
				' Same clause building as GetDataRow: one equality test per parameter, joined with
				' AND, and no WHERE at all for an empty array, which returns the whole table.
				strSQL &= " WHERE " & Join(lstClauses.ToArray(), " AND ")
			End If

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' Binds the caller's parameter objects so each @name used in the WHERE text
					' has its value.
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						dtResult = New clsDtItemClassComponent
						da.Fill(dtResult)
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtResult

	End Function

	''' <summary>
	''' Retrieve the table, filtered by the WHERE clause, in the specified order.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemClassComponent
		Dim dtResult As clsDtItemClassComponent

		Try
			Dim lstClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Get the WHERE clause.
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Make sure the parameter name is bracketed with "[" and "]"
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstClauses.Count > 0 Then
				strSQL &= " WHERE " & Join(lstClauses.ToArray(), " AND ")
			End If

			' Add the ORDER BY clause.
			ValidateOrderBy(strOrderBy)
			' Runs after the WHERE loop, so a parameter missing its '@' is reported before a bad
			' ORDER BY list; ORDER BY is appended last because SQL requires it after WHERE.
			strSQL &= " ORDER BY " & strOrderBy

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						dtResult = New clsDtItemClassComponent
						da.Fill(dtResult)
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtResult

	End Function

	''' <summary>
	''' Retrieve the table, filtered by the WHERE clause, using the "LIKE" statement for string parameters.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemClassComponent
		Dim dtResult As clsDtItemClassComponent

		Try
			Dim lstClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Get the WHERE clause.
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Make sure the parameter name is bracketed with "[" and "]"
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' Strings use LIKE and any other value uses =, so mixed parameters give mixed
					' clauses within one AND chain.
					lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstClauses.Count > 0 Then
				strSQL &= " WHERE " & Join(lstClauses.ToArray(), " AND ")
			End If

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						dtResult = New clsDtItemClassComponent
						' Returns every matching row in server order; an empty table means nothing
						' matched.
						da.Fill(dtResult)
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtResult

	End Function

	''' <summary>
	''' Retrieve the table, filtered by the WHERE clause, using the "LIKE" statement for string parameters.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemClassComponent
		Dim dtResult As clsDtItemClassComponent

		Try
			Dim lstClauses As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

			' Get the WHERE clause.
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Make sure the parameter name is bracketed with "[" and "]"
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstClauses.Count > 0 Then
				strSQL &= " WHERE " & Join(lstClauses.ToArray(), " AND ")
			End If

			' Add the ORDER BY clause.
			ValidateOrderBy(strOrderBy)
			' Combines both rules: @Detail2 = "%blue" and "[Price] DESC" give "WHERE [Detail2]
			' LIKE @Detail2 ORDER BY [Price] DESC".
			strSQL &= " ORDER BY " & strOrderBy

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						dtResult = New clsDtItemClassComponent
						da.Fill(dtResult)
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtResult

	End Function

	''' <summary>
	''' Retrieve the table, filtered by the specified Primary Key value.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtItemClassComponent
		Dim dtResult As clsDtItemClassComponent

		Try
			' Returns a table rather than a row, so a missing ID yields an empty table instead of
			' Nothing.
			Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE [ID] = @ID"

			' Fill the DataTable.
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' Same int parameter as the row lookup by ID, inferred by AddWithValue from
					' the Integer.
					cm.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cm)
						dtResult = New clsDtItemClassComponent
						da.Fill(dtResult)
					End Using
				End Using
				cn.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & ex.Message, ex)
		End Try

		Return dtResult

	End Function

	''' <summary>
	''' Make sure an ORDER BY list holds only column names, brackets, commas and spaces.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to order by.</param>
	''' <remarks></remarks>
	Private Shared Sub ValidateOrderBy(ByVal strOrderBy As String)
		' Nothing passes without error; the caller then appends nothing after "ORDER BY ", the
		' server rejects the query, and the caller's catch wraps that failure.
		If strOrderBy Is Nothing Then Return
		For Each chrValue As Char In strOrderBy
			' Allows letters and digits (Char.IsLetterOrDigit accepts any Unicode letter),
			' whitespace, brackets, underscore, comma and period. "[ItemID] DESC, Quantity"
			' passes, since DESC is letters, while "Price;" or "Price-1" throws on ';' or '-'.
			If Not (Char.IsLetterOrDigit(chrValue) OrElse Char.IsWhiteSpace(chrValue) OrElse "[]_,.".IndexOf(chrValue) >= 0) Then
				' Thrown inside the caller's Try block, so it reaches the caller wrapped in a
				' second ApplicationException with the full list in the message.
				Throw New ApplicationException("Invalid character in ORDER BY clause: " & strOrderBy)
			End If
		Next
	End Sub

#End Region

End Class
