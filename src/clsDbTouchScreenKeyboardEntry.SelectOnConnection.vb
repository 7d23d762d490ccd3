Option Strict On
Option Explicit On

Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbTouchScreenKeyboardEntry

#Region " Select * FROM WHERE AND / LIKE (DataTable) "

	''' <summary>
	''' Runs an exact-match query on TouchScreenKeyboardEntry and returns the rows sorted. Each
	''' parameter's name, without its '@', is used as the column to filter on. With no parameters
	''' there is no WHERE clause and every row is returned, sorted.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dtReturnValue As clsDtTouchScreenKeyboardEntry

		' A ThreadAbortException is caught first and rethrown unchanged so it keeps its type. Any
		' other failure, including SQL errors and timeouts, reaches callers as an
		' ApplicationException with the original as InnerException.
		Try

			' Define SQL Command Text
			Dim astrWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			' The filter text and the parameter collection both come from this one array, so each
			' placeholder in the SQL always has a matching parameter.
			For Each spParam In aspParams
				' Without the leading '@' the generated text would name a column but no SQL
				' variable, so the name is rejected before any SQL is sent.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' For example "@KeyCode" becomes "[KeyCode] = @KeyCode". A DBNull value matches no
				' rows under the default ANSI_NULLS setting.
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Conditions are joined with AND, so a row must meet every one. With two parameters
			' the text is "WHERE [A] = @A AND [B] = @B".
			If astrWhere.Count > 0 Then strCommandText &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			' strOrderBy is inserted as raw SQL text, for example "[OrderPosition]". It goes after
			' the WHERE clause because SQL requires ORDER BY last. An empty value causes a syntax
			' error, which is wrapped below.
			strCommandText &= " ORDER BY " & strOrderBy

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				' The timeout is in seconds. A query that runs longer throws, and the error is
				' wrapped below.
				scmCommand.CommandTimeout = 15
				' A SqlParameter can belong to only one command's collection. These objects stay
				' attached after the command is disposed, so each call needs new parameter
				' objects.
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dtReturnValue = New clsDtTouchScreenKeyboardEntry
					' Fill opens a closed connection and closes it again afterwards. A connection
					' that is already open is left open.
					sdaAdapter.Fill(dtReturnValue)
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dtReturnValue

	End Function

	''' <summary>
	''' Runs a pattern-match query with no sort. String values are compared with LIKE and all other
	''' values with '='. With no parameters every row is returned.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dtReturnValue As clsDtTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim astrWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only the runtime type of Value decides between LIKE and '='. A string with no %,
				' _ or [ characters acts much like an exact match. A DBNull value is not a String,
				' so it falls through to '='.
				If TypeOf spParam.Value Is String Then
					' For example "@Caption" with value "Del%" gives "[Caption] LIKE @Caption",
					' which matches captions starting with "Del".
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Numbers, dates and other non-string values are always compared exactly, even
					' in these pattern-match methods.
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters no WHERE clause is added, and the whole table is returned
			' unsorted.
			If astrWhere.Count > 0 Then strCommandText &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dtReturnValue = New clsDtTouchScreenKeyboardEntry
					sdaAdapter.Fill(dtReturnValue)
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dtReturnValue

	End Function

	''' <summary>
	''' Same as GetDataTableLike, but the results are sorted by strOrderBy. The sort clause is added
	''' after the pattern filter.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dtReturnValue As clsDtTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim astrWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then strCommandText &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			' strOrderBy is inserted as raw text after the WHERE clause. It must be a valid ORDER
			' BY expression list.
			strCommandText &= " ORDER BY " & strOrderBy

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dtReturnValue = New clsDtTouchScreenKeyboardEntry
					sdaAdapter.Fill(dtReturnValue)
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dtReturnValue

	End Function

#End Region

#Region " Select * FROM WHERE ID = ID "

	''' <summary>
	''' Returns the rows whose [ID] equals intID. The table is empty when no row matches.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) As _
	clsDtTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dtReturnValue As clsDtTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] WHERE [ID] = @ID"

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as
				' int.
				scmCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dtReturnValue = New clsDtTouchScreenKeyboardEntry
					' The typed table must have columns that line up with the SELECT list for Fill
					' to load them into the typed columns.
					sdaAdapter.Fill(dtReturnValue)
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dtReturnValue

	End Function

	''' <summary>
	''' Looks up rows by ID and sorts them by strOrderBy. The sort clause is joined directly onto
	''' the fixed WHERE text.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) As _
	clsDtTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dtReturnValue As clsDtTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dtReturnValue = New clsDtTouchScreenKeyboardEntry
					sdaAdapter.Fill(dtReturnValue)
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dtReturnValue

	End Function

#End Region

#Region " Select * FROM "

	''' <summary>
	''' Loads every row of TouchScreenKeyboardEntry into a new typed data set, unfiltered and
	''' unsorted.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection) As _
	clsDsTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dsReturnValue As clsDsTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dsReturnValue = New clsDsTouchScreenKeyboardEntry
					' Rows go into the data set table named "TouchScreenKeyboardEntry". If the
					' data set had no table by that name, Fill would create a new untyped one.
					sdaAdapter.Fill(dsReturnValue, "TouchScreenKeyboardEntry")
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dsReturnValue

	End Function

	''' <summary>
	''' Loads every row into a typed data set, sorted by the raw ORDER BY text in strOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection) As _
	clsDsTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dsReturnValue As clsDsTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] ORDER BY " & strOrderBy

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dsReturnValue = New clsDsTouchScreenKeyboardEntry
					sdaAdapter.Fill(dsReturnValue, "TouchScreenKeyboardEntry")
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dsReturnValue

	End Function

#End Region

#Region " Select * FROM WHERE AND "

	''' <summary>
	''' Exact-match filter that returns a data set instead of a table. The WHERE clause is built the
	''' same way as in GetDataTableSort, and the rows are not sorted.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dsReturnValue As clsDsTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim astrWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrWhere.Count > 0 Then strCommandText &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dsReturnValue = New clsDsTouchScreenKeyboardEntry
					sdaAdapter.Fill(dsReturnValue, "TouchScreenKeyboardEntry")
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dsReturnValue

	End Function

	''' <summary>
	''' Exact-match filter into a data set, sorted by strOrderBy. The same parameter-ownership rule
	''' applies, because AddRange attaches the caller's objects.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dsReturnValue As clsDsTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim astrWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrWhere.Count > 0 Then strCommandText &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			strCommandText &= " ORDER BY " & strOrderBy

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dsReturnValue = New clsDsTouchScreenKeyboardEntry
					sdaAdapter.Fill(dsReturnValue, "TouchScreenKeyboardEntry")
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dsReturnValue

	End Function

#End Region

#Region " Select * FROM WHERE LIKE "

	''' <summary>
	''' Pattern-match filter into a data set: string values use LIKE and all other values use '='.
	''' The rows are not sorted.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dsReturnValue As clsDsTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim astrWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] " & _
			 "FROM [TouchScreenKeyboardEntry]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then strCommandText &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dsReturnValue = New clsDsTouchScreenKeyboardEntry
					sdaAdapter.Fill(dsReturnValue, "TouchScreenKeyboardEntry")
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dsReturnValue

	End Function

	''' <summary>
	''' Pattern-match filter into a data set, sorted by strOrderBy. ORDER BY is added after the
	''' WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dsReturnValue As clsDsTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim astrWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] " & _
			 "FROM [TouchScreenKeyboardEntry]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrWhere.Count > 0 Then strCommandText &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			strCommandText &= " ORDER BY " & strOrderBy

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dsReturnValue = New clsDsTouchScreenKeyboardEntry
					sdaAdapter.Fill(dsReturnValue, "TouchScreenKeyboardEntry")
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dsReturnValue

	End Function

#End Region

#Region " Select * FROM WHERE ID = ID "

	''' <summary>
	''' Looks up rows by ID into a typed data set. The table is empty when no row matches.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) As _
	clsDsTouchScreenKeyboardEntry

		' Define Method Return Value
		Dim dsReturnValue As clsDsTouchScreenKeyboardEntry

		Try

			' Define SQL Command Text
			Dim strCommandText As String = _
			 "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] WHERE [ID] = @ID"

			' Execute SQL Command
			Using scmCommand As New SqlCommand(strCommandText, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					dsReturnValue = New clsDsTouchScreenKeyboardEntry
					sdaAdapter.Fill(dsReturnValue, "TouchScreenKeyboardEntry")
				End Using
			End Using

		Catch exError As System.Threading.ThreadAbortException
			' Do Not Log ThreadAbortException Errors
			' (This Error Type Is Ok And Does Not Need To Be Logged)
			Throw

		Catch exError As Exception
			' Throw Error To Parent
			Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & exError.Message, exError)

		End Try

		' Return Value
		Return dsReturnValue

	End Function

#End Region

End Class
