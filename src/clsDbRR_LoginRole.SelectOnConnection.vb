' Reads rows of the RR_LoginRole table (LoginID, AppID, RoleID) over a caller-supplied
' SqlConnection into a new clsDtRR_LoginRole table or clsDsRR_LoginRole set. Each shared function
' builds one SELECT. Parameter-driven variants turn each SqlParameter's name into a column filter
' joined with AND, and the Like variants switch string values to LIKE. Sort variants append an
' ORDER BY that CheckOrderBy validates first, and the key overloads filter on LoginID and AppID.
' The command runs with a 15 second timeout and a SqlDataAdapter fills the result, which is
' returned. Every failure other than a thread abort is rethrown as an ApplicationException naming
' the method family and table, with the original as InnerException.
Option Strict On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_LoginRole

	''' <summary>Fill DataTable with data, matching parameters, no order</summary>
	''' <param name="scConnection">Open database connection</param>
	''' <param name="aspParams">Parameters: Prefix with @</param>
	''' <returns>Filled DataTable</returns>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDtRR_LoginRole

		' The parameter-name check below throws inside this Try, so that error reaches the caller
		' wrapped by the general Catch, with the name message kept as InnerException.
		Try

			Dim asCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlParameter In aspParams
				' The '@' is required because one name serves twice: as the SQL placeholder as
				' given, and with '@' removed as the column name. The check runs before anything
				' is sent to the server.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim strips '@' from both ends of the name, so "@LoginID" yields "[LoginID] =
				' @LoginID". Only the placeholder goes into the SQL text and the value travels in
				' the parameter.
				asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters the WHERE is left off and the whole table is read. With @LoginID
			' and @AppID the text becomes "... WHERE [LoginID] = @LoginID AND [AppID] = @AppID".
			If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				' CommandTimeout is in seconds. A query running longer raises a SqlException,
				' which the Catch below wraps.
				scmdFill.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached, and their names match the
				' placeholders because both were built from the same names in the loop.
				scmdFill.Parameters.AddRange(aspParams)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataTable = New clsDtRR_LoginRole
					' Fill opens the connection if it is closed and closes it again afterwards,
					' and it leaves an open connection open. A fresh table is created on each
					' call, so no rows carry over between calls.
					sdaFill.Fill(GetDataTable)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' ThreadAbortException is caught first and rethrown unchanged, so the general Catch
			' below never wraps it.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataTable with data, matching parameters, sort</summary>
	''' <param name="strOrderBy">Sort criteria, column names, comma separated</param>
	''' <param name="scConnection">Open database connection</param>
	''' <param name="aspParams">Parameters: Prefix with @</param>
	''' <returns>Filled DataTable</returns>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String _
	 , ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDtRR_LoginRole

		Try

			Dim asCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
			' ORDER BY must follow the WHERE, so it is appended last. CheckOrderBy throws on
			' anything but a column list, and the Catch wraps that throw. With @AppID and
			' "LoginID, [AppID] DESC" the text ends "WHERE [AppID] = @AppID ORDER BY LoginID,
			' [AppID] DESC".
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				scmdFill.Parameters.AddRange(aspParams)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataTableSort = New clsDtRR_LoginRole
					sdaFill.Fill(GetDataTableSort)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataTable with data, matching parameters, no order</summary>
	''' <param name="scConnection">Open database connection</param>
	''' <param name="aspParams">Parameters: Prefix with @</param>
	''' <returns>Filled DataTable</returns>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDtRR_LoginRole

		Try

			Dim asCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice is made per parameter from the runtime type of Value. Only String
				' values get LIKE, while Integer values, DBNull or a Value of Nothing fall through
				' to "=". The string is sent unchanged, so the caller supplies any wildcards: "A%"
				' matches text beginning with A.
				If TypeOf spParam.Value Is String Then
					asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				scmdFill.Parameters.AddRange(aspParams)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataTableLike = New clsDtRR_LoginRole
					' As in GetDataTable, a new typed table receives the rows, and a search
					' matching nothing returns it empty rather than throwing.
					sdaFill.Fill(GetDataTableLike)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataTable with data, matching parameters, sort</summary>
	''' <param name="strOrderBy">Sort criteria, column names, comma separated</param>
	''' <param name="scConnection">Open database connection</param>
	''' <param name="aspParams">Parameters: Prefix with @</param>
	''' <returns>Filled DataTable</returns>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String _
	 , ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDtRR_LoginRole

		Try

			Dim asCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' One call can mix LIKE and "=" criteria, because each parameter is classified on
				' its own, exactly as in GetDataTableLike.
				If TypeOf spParam.Value Is String Then
					asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
			' The sort text is validated and appended after all LIKE and "=" criteria, so it
			' applies to the filtered rows.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				scmdFill.Parameters.AddRange(aspParams)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataTableLikeSort = New clsDtRR_LoginRole
					sdaFill.Fill(GetDataTableLikeSort)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataTable with data from single DB row (PK), no order</summary>
	''' <param name="scConnection">Open database connection</param>
	''' <returns>Filled DataTable</returns>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection _
	 , ByVal intLoginID As Int32 _
	 , ByVal intAppID As Int32 _
	 ) As clsDtRR_LoginRole

		Try

			' The SQL text here is fixed and only the two values vary, so the name check used by
			' the ParamArray overloads is not needed.
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				' AddWithValue infers an int parameter from each Int32 argument. The names must
				' match the @LoginID and @AppID placeholders in strSQL exactly.
				scmdFill.Parameters.AddWithValue("@LoginID", intLoginID)
				scmdFill.Parameters.AddWithValue("@AppID", intAppID)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataTable = New clsDtRR_LoginRole
					' Only rows whose LoginID and AppID both equal the arguments are returned. No
					' match gives an empty table, not an error.
					sdaFill.Fill(GetDataTable)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataTable with data from single DB row (PK), sort</summary>
	''' <param name="strOrderBy">Sort criteria, column names, comma separated</param>
	''' <param name="scConnection">Open database connection</param>
	''' <returns>Filled DataTable</returns>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String _
	 , ByVal scConnection As SqlConnection _
	 , ByVal intLoginID As Int32 _
	 , ByVal intAppID As Int32 _
	 ) As clsDtRR_LoginRole

		Try

			' CheckOrderBy runs while the string is being built, before any command exists, so an
			' invalid sort throws without contacting the database.
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] WHERE [LoginID] = @LoginID AND [AppID] = @AppID" & " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				scmdFill.Parameters.AddWithValue("@LoginID", intLoginID)
				scmdFill.Parameters.AddWithValue("@AppID", intAppID)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataTableSort = New clsDtRR_LoginRole
					sdaFill.Fill(GetDataTableSort)
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataSet with data, no order</summary>
	''' <param name="scConnection">Open database connection</param>
	''' <returns>Filled DataSet</returns>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection _
	 ) As clsDsRR_LoginRole

		Try

			' A call passing only a connection binds to this overload rather than the ParamArray
			' one, because Visual Basic prefers a candidate that needs no ParamArray expansion.
			' Both read the whole table.
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataSet = New clsDsRR_LoginRole
					' Rows go into the DataSet table named RR_LoginRole, which Fill creates if the
					' set has none by that name. Callers reach them through
					' Tables("RR_LoginRole").
					sdaFill.Fill(GetDataSet, "RR_LoginRole")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataSet with data, sort</summary>
	''' <param name="strOrderBy">Sort criteria, column names, comma separated</param>
	''' <param name="scConnection">Open database connection</param>
	''' <returns>Filled DataSet</returns>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String _
	 , ByVal scConnection As SqlConnection _
	 ) As clsDsRR_LoginRole

		Try

			' There is no WHERE here, so ORDER BY follows the FROM clause directly and the whole
			' table is returned sorted.
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] ORDER BY " & CheckOrderBy(strOrderBy)

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataSetSort = New clsDsRR_LoginRole
					sdaFill.Fill(GetDataSetSort, "RR_LoginRole")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataSet with data, matching parameters, no order</summary>
	''' <param name="scConnection">Open database connection</param>
	''' <param name="aspParams">Parameters: Prefix with @</param>
	''' <returns>Filled DataSet</returns>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsRR_LoginRole

		Try

			Dim asCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The column and placeholder are built exactly as in the DataTable variant, so
				' @RoleID filters on [RoleID].
				asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Criteria are joined with AND, so a row must satisfy every parameter. An empty
			' ParamArray reads all rows.
			If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				' No parameter name is checked against the table's columns here. A name like
				' "@Other" only fails when the server runs the SELECT, and that error is wrapped
				' below.
				scmdFill.Parameters.AddRange(aspParams)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataSet = New clsDsRR_LoginRole
					' The table name passed to Fill matches the one used by every other DataSet
					' method here.
					sdaFill.Fill(GetDataSet, "RR_LoginRole")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataSet with data, matching parameters, sort</summary>
	''' <param name="strOrderBy">Sort criteria, column names, comma separated</param>
	''' <param name="scConnection">Open database connection</param>
	''' <param name="aspParams">Parameters: Prefix with @</param>
	''' <returns>Filled DataSet</returns>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String _
	 , ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsRR_LoginRole

		Try

			Dim asCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
			' The validated sort is appended after the optional WHERE, the same order
			' GetDataTableSort uses.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				scmdFill.Parameters.AddRange(aspParams)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataSetSort = New clsDsRR_LoginRole
					' Sorted rows land in the RR_LoginRole table of the new DataSet in server
					' order. That order holds as long as the table gets no DataView sort.
					sdaFill.Fill(GetDataSetSort, "RR_LoginRole")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataSet with data, matching parameters, no order</summary>
	''' <param name="scConnection">Open database connection</param>
	''' <param name="aspParams">Parameters: Prefix with @</param>
	''' <returns>Filled DataSet</returns>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsRR_LoginRole

		Try

			Dim asCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' String values get LIKE and everything else gets "=". A non-string value
				' therefore always needs an exact match even in this Like variant.
				If TypeOf spParam.Value Is String Then
					asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				scmdFill.Parameters.AddRange(aspParams)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataSetLike = New clsDsRR_LoginRole
					' Results go into the RR_LoginRole table of a new DataSet, as in GetDataSet.
					sdaFill.Fill(GetDataSetLike, "RR_LoginRole")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Fill DataSet with data, matching parameters, sort</summary>
	''' <param name="strOrderBy">Sort criteria, column names, comma separated</param>
	''' <param name="scConnection">Open database connection</param>
	''' <param name="aspParams">Parameters: Prefix with @</param>
	''' <returns>Filled DataSet</returns>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String _
	 , ByVal scConnection As SqlConnection _
	 , ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsRR_LoginRole

		Try

			Dim asCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The LIKE or "=" decision is identical to GetDataSetLike. Only the appended ORDER
				' BY differs.
				If TypeOf spParam.Value Is String Then
					asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asCriteria.Count > 0 Then strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
			' An invalid sort string throws here, after the criteria are built but before the
			' command is created.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				scmdFill.Parameters.AddRange(aspParams)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataSetLikeSort = New clsDsRR_LoginRole
					' The fill is the same as the unsorted Like variant, with rows arriving in the
					' requested order.
					sdaFill.Fill(GetDataSetLikeSort, "RR_LoginRole")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills a new clsDsRR_LoginRole, in its table named RR_LoginRole, with the rows whose LoginID
	''' and AppID both equal the arguments, in no particular order.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection _
	 , ByVal intLoginID As Int32 _
	 , ByVal intAppID As Int32 _
	 ) As clsDsRR_LoginRole

		Try

			Dim strSQL As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

			Using scmdFill As New SqlCommand(strSQL, scConnection)
				scmdFill.CommandTimeout = 15
				' These two Int32 arguments cannot bind to the ParamArray overload, which takes
				' only SqlParameter values, so such calls always resolve here.
				scmdFill.Parameters.AddWithValue("@LoginID", intLoginID)
				scmdFill.Parameters.AddWithValue("@AppID", intAppID)
				Using sdaFill As New SqlDataAdapter(scmdFill)
					GetDataSet = New clsDsRR_LoginRole
					sdaFill.Fill(GetDataSet, "RR_LoginRole")
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>Allows only column names, brackets, commas, dots and sort keywords in sort criteria</summary>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' Only a comma separated list of column names, each optionally bracketed or dotted and
		' followed by ASC or DESC, passes, so "[AppID] DESC, LoginID" is accepted and anything
		' else, including extra words or ';', quotes or parentheses, throws.
		' Nothing is returned unchanged without being checked.
		Dim strItem As String = "(?:\[\w+\]|\w+)(?:\.(?:\[\w+\]|\w+))*(?:\s+(?:ASC|DESC))?"
		' Nothing skips the pattern through AndAlso. The outer group is optional, so an empty or
		' blank string also matches. Each item is a word or a bracketed word, with optional dotted
		' parts such as "dbo.[AppID]" and an optional ASC or DESC, and IgnoreCase lets "desc"
		' pass. Since \w excludes spaces, a bracketed name like "[Login ID]" is rejected.
		If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:" & strItem & "(?:\s*,\s*" & strItem & ")*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid sort criteria: " & strOrderBy)
		End If
		' The checked string itself is returned, with its original spacing and case, and callers
		' concatenate it into the SQL as written.
		Return strOrderBy
	End Function

End Class
