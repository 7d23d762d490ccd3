' Reads, filters and deletes rows of the RRTouch_VersionHistory table through ADO.NET, returning
' typed datasets, rows or tables. The query methods build a SELECT whose WHERE clause is made from
' the names of the SqlParameter objects passed in, so each parameter name must match a column
' name. The connection and transaction are passed in by the caller, except in the one Delete
' overload that opens its own connection. The two Lookup functions run no SQL; they filter a table
' already in memory with a DataTable.Select expression. Every method rethrows ThreadAbortException
' unchanged and wraps any other error in an ApplicationException that keeps the original as its
' inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRRTouch_VersionHistory

#Region "GetDataSetLike"
	''' <summary>
	''' Returns the rows that match every parameter, using LIKE for string values and = for all
	''' others. With no parameters, no WHERE is added and the whole table is returned.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory


		Try
			Dim lstQueryWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"

			For Each spParam As SqlParameter In aspParams
				' The column name is taken from the parameter name, so a parameter without '@'
				' could not be bound and would give a broken column reference.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' check data type of value to test -- strings need to become "like" tests rather than "equals" tests
				If TypeOf spParam.Value Is String Then
					' Trim removes '@' from both ends of the name, so "@Version" gives "[Version]
					' LIKE @Version". Any wildcards must be inside the value itself: "1.%" matches
					' every version starting with "1.", while "1.2" with no wildcards matches only
					' that exact text.
					lstQueryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstQueryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstQueryWhere.Count > 0 Then
				' For example, @Version = "1.%" and @ID = 3 give " WHERE [Version] LIKE @Version
				' AND [ID] = @ID".
				strSQL &= " WHERE " & Join(lstQueryWhere.ToArray, " AND ")
			End If

			' Run the actual fetch, and return the typed dataset
			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				' The timeout is in seconds, and the same 15 is used by every command in this
				' class.
				cmdToExecute.CommandTimeout = 15
				' The caller's own SqlParameter objects are added to the command, so their values
				' are sent as parameters and never spliced into the SQL text.
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdToExecute)
					GetDataSetLike = New clsDsRRTouch_VersionHistory
					' Fill puts the rows into the dataset's table named "RRTouch_VersionHistory",
					' so this name must match the typed dataset's table name. If nothing matches,
					' the table is left empty and no error is raised.
					daAdapter.Fill(GetDataSetLike, "RRTouch_VersionHistory")
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Rethrown as-is so that a thread abort is not turned into an ApplicationException by
			' the handler below.
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Function
#End Region

#Region "GetDataSetLikeSort"
	''' <summary>
	''' Works like GetDataSetLike but adds an ORDER BY clause. strOrderBy is appended to the SQL as
	''' raw text, so it must be a valid ORDER BY list such as "[Date] DESC, [ID]".
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory


		Try
			Dim lstQueryWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' check data type of value to test -- strings need to become "like" tests rather than "equals" tests
				If TypeOf spParam.Value Is String Then
					lstQueryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstQueryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstQueryWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstQueryWhere.ToArray, " AND ")
			End If

			' ORDER BY is appended after the optional WHERE and is always present, so an empty
			' strOrderBy gives SQL that fails and surfaces as the wrapped exception below.
			strSQL &= " ORDER BY " & strOrderBy

			' Run the actual fetch, and return the typed dataset
			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdToExecute)
					GetDataSetLikeSort = New clsDsRRTouch_VersionHistory
					daAdapter.Fill(GetDataSetLikeSort, "RRTouch_VersionHistory")
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Function
#End Region

#Region "GetDataSet"
	''' <summary>
	''' Loads the rows whose ID equals intID into a new typed dataset. The table comes back empty
	''' when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsRRTouch_VersionHistory

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"

			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(cmdToExecute)
					GetDataSet = New clsDsRRTouch_VersionHistory
					daAdapter.Fill(GetDataSet, "RRTouch_VersionHistory")
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Function
#End Region

#Region "GetRecord"
	''' <summary>
	''' Runs the same query as GetDataSet; only the method name in the error message differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsRRTouch_VersionHistory

		Try
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"

			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(cmdToExecute)
					GetRecord = New clsDsRRTouch_VersionHistory
					daAdapter.Fill(GetRecord, "RRTouch_VersionHistory")
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.GetRecord: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Function
#End Region

#Region "GetRecordFilter"
	''' <summary>
	''' This overload always tests equality, even for string values, so a value such as "1.%" is
	''' matched literally and is not treated as a pattern.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory

		Try
			Dim lstQueryWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				lstQueryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstQueryWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstQueryWhere.ToArray, " AND ")
			End If

			' Run the actual fetch, and return the typed dataset
			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdToExecute)
					GetRecord = New clsDsRRTouch_VersionHistory
					daAdapter.Fill(GetRecord, "RRTouch_VersionHistory")
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.GetRecord: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Function
#End Region

#Region "GetRecordLike"
	''' <summary>
	''' Uses the same WHERE construction as GetDataSetLike, with LIKE for strings and = for
	''' everything else, under the GetRecord-style name.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory

		Try
			Dim lstQueryWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then
					lstQueryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstQueryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstQueryWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstQueryWhere.ToArray, " AND ")
			End If

			' Run the actual fetch, and return the typed dataset
			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdToExecute)
					GetRecordLike = New clsDsRRTouch_VersionHistory
					daAdapter.Fill(GetRecordLike, "RRTouch_VersionHistory")
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.GetRecord: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Function
#End Region

#Region "Delete"
	''' <summary>
	''' Opens and closes its own connection from the RMS connection string, so the delete runs
	''' outside any caller transaction and commits at once.
	''' </summary>
	Friend Shared Sub Delete(ByVal intID As Integer)
		Try
			Dim strSQL As String = "DELETE FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As New SqlCommand(strSQL, scConnection)
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.AddWithValue("@ID", intID)
					' The affected-row count is ignored, so deleting an ID that does not exist
					' does nothing and raises no error.
					cmdToExecute.ExecuteNonQuery()
				End Using
				' The connection would also be closed when the Using block disposes it.
				scConnection.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.Delete: Error deleting data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Runs on the caller's connection, which must already be open because ExecuteNonQuery needs an
	''' open connection. No transaction is attached, so this overload cannot be used while a
	''' transaction is pending on that connection.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
		Try
			Dim strSQL As String = "DELETE FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"

			Using cmdToExecute As New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				cmdToExecute.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.Delete: Error deleting data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Enlists the delete in the caller's transaction, which must belong to scConnection; the row
	''' is only removed for good when the caller commits.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
		Try
			Dim strSQL As String = "DELETE FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"

			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				cmdToExecute.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.Delete: Error deleting data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Sub
#End Region

#Region "LookupDataRowFromTable"
	''' <summary>
	''' Searches rows already loaded into dtTable without going to the database, and returns the
	''' first match or Nothing. Each parameter becomes "Column = literal" in DataTable.Select
	''' syntax, and the tests are joined with AND.
	''' </summary>
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtRRTouch_VersionHistory, ByVal ParamArray aspParams() As SqlParameter) As clsDrRRTouch_VersionHistory

		Dim lstQueryParams As New List(Of String)

		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then
					' Substring(1) drops only the leading '@'. Single quotes are doubled to keep
					' the literal intact, so "it's" becomes Description = 'it''s'.
					lstQueryParams.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					' Concatenating the Boolean gives "True" or "False", so the filter reads, for
					' example, Flag = 'True'.
					lstQueryParams.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, Boolean) & "'")
				ElseIf TypeOf spParam.Value Is Date Then
					' The invariant format writes the date month first inside # delimiters, which
					' is the date-literal form that Select expressions parse, whatever the current
					' culture is.
					lstQueryParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					' The invariant number format keeps a '.' decimal separator, so 3.5 becomes
					' "ID = 3.5" rather than "3,5" under cultures that use a comma.
					lstQueryParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					' Any other type, including DBNull, ends up here. A value of Nothing makes
					' GetType throw instead, and that error is wrapped by the outer handler.
					Throw New System.ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' With no parameters the filter is an empty string, which makes Select return every
			' row. The cast relies on Select returning an array of the typed row class.
			Dim dr As clsDrRRTouch_VersionHistory() = CType(dtTable.Select(String.Join(" AND ", lstQueryParams.ToArray)), clsDrRRTouch_VersionHistory())

			' not found
			If dr Is Nothing OrElse dr.Length = 0 Then
				Return Nothing
			End If

			' When several rows match, only the first in the order Select returns is given back.
			Return dr(0)
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.LookupDataRowFromTable: Error filtering data in table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Function
#End Region

#Region "LookupDataTableFromTable"
	''' <summary>
	''' Uses the same filter rules as LookupDataRowFromTable, but copies all matching rows into a
	''' new typed table and leaves dtTable unchanged.
	''' </summary>
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtRRTouch_VersionHistory, ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_VersionHistory

		Dim lstQueryParams As New List(Of String)

		Try
			' The result table is created before the filter is built, so no matches give an empty
			' table rather than Nothing.
			LookupDataTableFromTable = New clsDtRRTouch_VersionHistory
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then
					lstQueryParams.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					lstQueryParams.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, Boolean) & "'")
				ElseIf TypeOf spParam.Value Is Date Then
					lstQueryParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					lstQueryParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					Throw New System.ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next

			Dim dr As clsDrRRTouch_VersionHistory() = CType(dtTable.Select(String.Join(" AND ", lstQueryParams.ToArray)), clsDrRRTouch_VersionHistory())

			If dr IsNot Nothing Then
				For Each row As clsDrRRTouch_VersionHistory In dr
					' ImportRow copies the row's values and row state into the new table, so later
					' edits to the result do not change dtTable.
					LookupDataTableFromTable.ImportRow(row)
				Next
			End If
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbRRTouch_VersionHistory.LookupDataTableFromTable: Error filtering data in table ""RRTouch_VersionHistory"": " & ex.Message, ex)
		End Try
	End Function
#End Region

End Class
