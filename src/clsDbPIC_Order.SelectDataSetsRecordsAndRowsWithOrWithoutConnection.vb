' Reads rows of the PIC_Order table from SQL Server into the typed dataset clsDsPIC_Order, or into
' a single typed row. The variants return all rows, one ID, rows matched by caller-supplied
' equality or LIKE filters, and optionally a caller-supplied sort. Each dataset method opens its
' own connection from Settings.RmsConnectionString, builds the SELECT text, attaches parameters,
' fills the "PIC_Order" table through a SqlDataAdapter and disposes everything before returning.
' Filter methods turn each SqlParameter name into a column condition, so a parameter's name must
' match a column. Sort methods pass the ORDER BY text through CheckOrderBy before any connection
' opens, and failures other than a thread abort are rethrown as an ApplicationException that keeps
' the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbPIC_Order

#Region " Table Data Access Methods "
	''' <summary>Read data from the [PIC_Order] table</summary>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetDataSet() As clsDsPIC_Order

		' Every query in this class selects the same eight columns in the same order, so the
		' filled table has one shape whichever method fills it; keep the column lists in step when
		' changing one.
		Const k_strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

		Try
			' The Using disposes the connection on every exit path, so a failed Open or Fill still
			' releases it before the Catch runs.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(k_strSql, scConnection)
					' Fifteen seconds, after which the server call fails with a SqlException that
					' the outer Catch wraps.
					scCommand.CommandTimeout = 15
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						' Assigning to the function name sets the return value; if Fill throws,
						' control leaves through the Catch and no dataset reaches the caller.
						GetDataSet = New clsDsPIC_Order
						' Fill puts the result rows into the dataset table named "PIC_Order"; an
						' empty table on the server gives an empty table here, not an error.
						sdaDataAdapter.Fill(GetDataSet, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so they are never wrapped in an
			' ApplicationException by the general Catch below.
			Throw
		Catch exError As Exception
			' The wrapper's message is this prefix plus the original message, and the original
			' exception is kept as InnerException for its stack trace.
			Throw New ApplicationException("clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function

	''' <summary>Read data from the [PIC_Order] table</summary>
	''' <param name="strOrderBy">Field to sort the table by</param>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPIC_Order

		Const k_strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] ORDER BY "
		' ORDER BY cannot take a SQL parameter, so the sort text is appended as raw SQL; it is
		' only sent to the server after CheckOrderBy accepts it, because the check runs before the
		' connection opens.
		Dim strSql As String = k_strSql & strOrderBy

		Try
			' A rejected sort throws inside the Try, so the caller sees it wrapped, e.g.
			' "clsDbPIC_Order.GetDataSet: Error retrieving data from table "PIC_Order": Invalid
			' sort order: ID;".
			CheckOrderBy(strOrderBy)
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsPIC_Order
						sdaDataAdapter.Fill(GetDataSetSort, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function

	''' <summary>Read data from the [PIC_Order] table</summary>
	''' <param name="aspParams">[SqlParameter] array containing parameters to read the table by</param>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsPIC_Order

		' Collects one condition per parameter; the conditions are joined with AND, so every
		' filter must hold for a row to be returned.
		Dim lstWhere As New Generic.List(Of String)
		Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

		Try
			' Example: parameters @OrderID = 12 and @ItemID = 5 give "WHERE [OrderID] = @OrderID
			' AND [ItemID] = @ItemID".
			For Each spParam As SqlParameter In aspParams
				' The parameter name serves as both the column name and the SQL placeholder, so it
				' must carry the '@' prefix the placeholder needs; the exception raised here is
				' wrapped by the outer Catch.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends and the remainder is bracketed as the column
				' name; a name that is not a column makes the server reject the query.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters no WHERE clause is added and every row is returned.
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The same parameter objects supply the values for the placeholders built
					' above, so each placeholder in the WHERE text has exactly one matching
					' parameter.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSet = New clsDsPIC_Order
						sdaDataAdapter.Fill(GetDataSet, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function

	''' <summary>Read data from the [PIC_Order] table</summary>
	''' <param name="strOrderBy">Field to sort the table by</param>
	''' <param name="aspParams">[SqlParameter] array containing parameters to read the table by</param>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsPIC_Order

		Dim lstWhere As New Generic.List(Of String)
		Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' The WHERE clause is built before the sort is appended, because SQL requires WHERE to
			' precede ORDER BY.
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' The sort text is validated before it is appended, so rejected text never becomes
			' part of the query.
			CheckOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsPIC_Order
						sdaDataAdapter.Fill(GetDataSetSort, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function


	''' <summary>Read data from the [PIC_Order] table, using wildcard % to read a range of values</summary>
	''' <param name="aspParams">[SqlParameter] array containing parameters to read the table by</param>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlParameter) As clsDsPIC_Order

		Dim lstWhere As New Generic.List(Of String)
		Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values are compared with LIKE, so the caller puts % wildcards in the
				' value itself: @Status = "Open%" gives "[Status] LIKE @Status". A string without
				' wildcards still acts as an exact match, except that _ and [ ] keep their LIKE
				' meaning.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Non-string values, including a Nothing value, fall back to plain equality,
					' so numeric and date filters behave as in GetDataSet.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetLike = New clsDsPIC_Order
						sdaDataAdapter.Fill(GetDataSetLike, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function

	''' <summary>Read data from the [PIC_Order] table, using wildcard % to read a range of values</summary>
	''' <param name="strOrderBy">Field to sort the table by</param>
	''' <param name="aspParams">[SqlParameter] array containing parameters to read the table by</param>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsPIC_Order

		Dim lstWhere As New Generic.List(Of String)
		Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Same rule as GetDataSetLike: strings use LIKE, and every other value uses
				' equality.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' The sort is checked after the filters are built but before anything is sent to the
			' server.
			CheckOrderBy(strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetLikeSort = New clsDsPIC_Order
						sdaDataAdapter.Fill(GetDataSetLikeSort, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function


	''' <summary>Read data from the [PIC_Order] table</summary>
	''' <param name="intID">[ID]</param>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPIC_Order

		' Filters on ID through a parameter, so the integer is never spliced into the SQL text.
		Const k_strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID"

		Try
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(k_strSql, scConnection)
					scCommand.CommandTimeout = 15
					' AddWithValue takes the SQL type from the Integer argument; an ID with no
					' matching row yields an empty table rather than an exception.
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSet = New clsDsPIC_Order
						sdaDataAdapter.Fill(GetDataSet, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function

	''' <summary>Read data from the [PIC_Order] table</summary>
	''' <param name="strOrderBy">Field to sort the table by</param>
	''' <param name="intID">[ID]</param>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPIC_Order

		' The ID filter is fixed in the text and the caller's sort is appended after it.
		Const k_strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID ORDER BY "
		Dim strSql As String = k_strSql & strOrderBy

		Try
			' Validation happens inside the Try, before the connection opens, so an invalid sort
			' is reported wrapped and no query runs.
			CheckOrderBy(strOrderBy)
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsPIC_Order
						sdaDataAdapter.Fill(GetDataSetSort, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function

	''' <summary>Read a record from the [PIC_Order] table</summary>
	''' <param name="intID">[ID]</param>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPIC_Order

		' Runs the same query as GetDataSet(intID) and returns a dataset, not a row; a missing ID
		' leaves the "PIC_Order" table empty.
		Const k_strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID"

		Try
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(k_strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsPIC_Order
						sdaDataAdapter.Fill(GetRecord, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' Only the method name in the message prefix differs from the GetDataSet error.
			Throw New ApplicationException("clsDbPIC_Order.GetRecord: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function

	''' <summary>Read a record from the [PIC_Order] table</summary>
	''' <param name="aspParams">[SqlParameter] array containing parameters to read the table by</param>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsPIC_Order

		Dim lstWhere As New Generic.List(Of String)
		' Builds its filter exactly as GetDataSet(ParamArray) does; only the error prefix differs.
		Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsPIC_Order
						sdaDataAdapter.Fill(GetRecord, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPIC_Order.GetRecord: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function

	''' <summary>Read a record from the [PIC_Order] table, using wildcard % to read a range of values</summary>
	''' <param name="aspParams">[SqlParameter] array containing parameters to read the table by</param>
	''' <returns>[clsDsPIC_Order] dataset</returns>
	''' <remarks>Access data from the [PIC_Order] table</remarks>
	Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsPIC_Order

		Dim lstWhere As New Generic.List(Of String)
		Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Uses the same LIKE-for-strings rule as GetDataSetLike.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsPIC_Order
						sdaDataAdapter.Fill(GetRecordLike, "PIC_Order")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exError As Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPIC_Order.GetRecord: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
		End Try

	End Function


    ''' <summary>Read a record from the [PIC_Order] table</summary>
    ''' <param name="scConnection">Open data connection</param>
    ''' <returns>[clsDrPIC_Order] data row</returns>
    ''' <remarks>Access data from the [PIC_Order] table</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrPIC_Order

        ' Stays Nothing when the query returns no rows, so callers must check the result for
        ' Nothing.
        Dim drPIC_Order As clsDrPIC_Order = Nothing

        ' The query has no WHERE clause, so the row returned is whichever row the server sends
        ' first.
        Const k_strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

        Try
            ' Uses the caller's connection and neither closes nor disposes it; the caller keeps
            ' ownership of it. If it is closed, SqlDataAdapter.Fill opens it and closes it again
            ' afterwards.
            Using scCommand As New SqlCommand(k_strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Using dtPIC_Order As New clsDtPIC_Order()
                        ' Fills the typed table directly rather than a dataset, so no table name
                        ' is needed.
                        sdaDataAdapter.Fill(dtPIC_Order)
                        ' Only the first row is kept and cast to the typed row; any further rows
                        ' are discarded.
                        If dtPIC_Order.Rows.Count > 0 Then drPIC_Order = CType(dtPIC_Order.Rows(0), clsDrPIC_Order)
                    End Using
                End Using
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " & exError.Message, exError)
        End Try

        Return drPIC_Order

    End Function

	''' <summary>Accept only column names, each optionally followed by ASC or DESC, as a sort order</summary>
	''' <param name="strOrderBy">Field to sort the table by</param>
	Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)

		' Accepts one or more comma-separated column names, each optionally in brackets and
		' optionally followed by ASC or DESC, with surrounding whitespace. "[OrderID] desc,
		' ItemID" passes; "ID; DELETE" fails on the semicolon; an empty string fails because at
		' least one word character is required.
		Const k_strOrderByPattern As String = "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$"

		' Nothing is tested first because Regex.IsMatch throws ArgumentNullException on a null
		' input; this way a null sort gets the same ApplicationException, with an empty name after
		' the colon. IgnoreCase lets asc and desc in any case pass.
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, k_strOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

	End Sub

#End Region

End Class
