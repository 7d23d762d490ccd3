Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbOldJournal

#Region "GetDataSet Methods"

	''' <Summary>
	''' This function gets a DataSet {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="strOrderBy">Sort Order</Param>
	''' <Param name="aspParams">an Array of SqlParameters</Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsOldJournal

		' ThreadAbortException is caught ahead of the general handler and rethrown as it is, so a
		' shutting-down thread is not reported as a data error. Swapping the two Catch clauses
		' would wrap it in an ApplicationException.
		Try

			' The sort text is joined into the SQL rather than bound as a parameter, since SQL
			' Server cannot bind column names. This check is what keeps it to names, separators
			' and directions. It runs inside the Try, so a rejected sort reaches the caller
			' wrapped in this method's own ApplicationException.
			If Not IsSafeOldJournalOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

			' Add a WHERE clause for each parameter passed in
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"
			For Each sp As SqlParameter In aspParams
				' A name without the leading "@" would be read by SQL Server as a column rather
				' than a placeholder, so it is refused before any SQL is sent.
				If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' The parameter name does double duty: with the "@" trimmed it becomes the column
				' name, and untrimmed it is the placeholder. For example, "@StoreID" yields
				' "[StoreID] = @StoreID". Trim removes "@" from both ends of the name, not only
				' the front.
				aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			' An empty parameter list is allowed and simply leaves the query unfiltered.
			If aList.Count > 0 Then
				' Clauses are joined with AND, so every filter must hold. Two parameters give
				' "WHERE [StoreID] = @StoreID AND [BatchNumber] = @BatchNumber". With no
				' parameters no WHERE is added and every row is returned.
				strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")
			End If
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql = strSql & " ORDER BY " & strOrderBy

			Using scCmd As New SqlCommand(strSql, scConnection)
				' Each query is bounded at fifteen seconds, half the SqlCommand default of thirty.
				' A slower query surfaces as a SqlException, wrapped by the catch below.
				scCmd.CommandTimeout = 15
				' The parameters are added after the SQL text is built from their names, so every
				' placeholder in the WHERE clause has a matching entry.
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdaptor As New SqlDataAdapter(scCmd)
					Dim dsData As New clsDsOldJournal
					' Fill opens the connection if it is closed and closes it again afterwards; an
					' already open connection is left open. The name "OldJournal" directs rows
					' into the typed table of that name in clsDsOldJournal instead of a new table
					' called "Table".
					sdaAdaptor.Fill(dsData, "OldJournal")
					Return dsData
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

	End Function

	''' <Summary>
	''' This function gets a DataSet {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="aspParams">an Array of SqlParameters</Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetDataSetLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsOldJournal

		Try

			' Add a WHERE clause for each parameter passed in
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' Only String values are compared with LIKE, so "%" and "_" inside the value act
				' as wildcards; "2%" matches any text starting with 2. Numbers, dates and other
				' non-string values keep exact equality.
				If TypeOf sp.Value Is String Then
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If aList.Count > 0 Then
				strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdaptor As New SqlDataAdapter(scCmd)
					Dim dsData As New clsDsOldJournal
					sdaAdaptor.Fill(dsData, "OldJournal")
					Return dsData
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

	End Function

	''' <Summary>
	''' This function gets a DataSet {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="strOrderBy">Sort Order</Param>
	''' <Param name="aspParams">an Array of SqlParameters</Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsOldJournal

		Try

			' The same sort check as the exact-match variant applies here, before LIKE filters are
			' added.
			If Not IsSafeOldJournalOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

			' Add a WHERE clause for each parameter passed in
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If TypeOf sp.Value Is String Then
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If aList.Count > 0 Then
				strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")
			End If
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql = strSql & " ORDER BY " & strOrderBy

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdaptor As New SqlDataAdapter(scCmd)
					Dim dsData As New clsDsOldJournal
					sdaAdaptor.Fill(dsData, "OldJournal")
					Return dsData
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

	End Function

	''' <Summary>
	''' This function gets a DataSet {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="intID"></Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetDataSet(scConnection As SqlConnection, intID As Integer) As clsDsOldJournal

		Try

			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal] WHERE [ID] = @ID"

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				' AddWithValue infers an Int parameter from the Integer argument, so the ID is
				' sent typed rather than as text.
				scCmd.Parameters.AddWithValue("@ID", intID)

				Using sdaAdaptor As New SqlDataAdapter(scCmd)
					Dim dsData As New clsDsOldJournal
					sdaAdaptor.Fill(dsData, "OldJournal")
					Return dsData
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

	End Function

	''' <Summary>
	''' This function gets a DataSet {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="strOrderBy">Sort Order</Param>
	''' <Param name="intID"></Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, intID As Integer) As clsDsOldJournal

		Try

			If Not IsSafeOldJournalOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

			' The sort text is validated above before being appended after the ID filter.
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal] WHERE [ID] = @ID"
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)

				Using sdaAdaptor As New SqlDataAdapter(scCmd)
					Dim dsData As New clsDsOldJournal
					sdaAdaptor.Fill(dsData, "OldJournal")
					Return dsData
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

	End Function

	''' <Summary>
	''' Checks that a sort order holds only column names, separators and sort directions
	''' </Summary>
	''' <Param name="strOrderBy">Sort Order</Param>
	''' <Remarks></Remarks>
	Private Shared Function IsSafeOldJournalOrderBy(strOrderBy As String) As Boolean

		' Nothing is answered here without reaching the pattern, because Regex.IsMatch throws on a
		' null input.
		If strOrderBy Is Nothing Then Return True
		' The pattern accepts only a comma separated list of column names, each plain, bracketed or
		' dotted and optionally followed by ASC or DESC. A sort such as "[BatchNumber] DESC, [ID]"
		' passes, while quotes, semicolons, dashes, parentheses and extra words fail. An empty or
		' blank string also matches.
		Const strItem As String = "(\[[^\]]+\]|\w+)(\s*\.\s*(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?"
		Return Regex.IsMatch(strOrderBy, "^\s*(" & strItem & "\s*(,\s*" & strItem & "\s*)*)?$", RegexOptions.IgnoreCase)

	End Function

#End Region

#Region "GetRecord Methods"

	''' <Summary>
	''' This function gets a DataSet {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="intID"></Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetRecord(scConnection As SqlConnection, intID As Integer) As clsDsOldJournal

		Try

			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal] WHERE [ID] = @ID"

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)

				Using sdaAdaptor As New SqlDataAdapter(scCmd)
					Dim dsData As New clsDsOldJournal
					sdaAdaptor.Fill(dsData, "OldJournal")
					' The whole data set is returned rather than a row, so callers read the match
					' from its OldJournal table.
					Return dsData
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetRecord: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

	End Function

	''' <Summary>
	''' This function gets a DataSet {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="aspParams">an Array of SqlParameters</Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetRecord(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsOldJournal

		Try

			' Add a WHERE clause for each parameter passed in
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If aList.Count > 0 Then
				strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdaptor As New SqlDataAdapter(scCmd)
					Dim dsData As New clsDsOldJournal
					sdaAdaptor.Fill(dsData, "OldJournal")
					Return dsData
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetRecord: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

	End Function

	''' <Summary>
	''' This function gets a DataSet {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="aspParams">an Array of SqlParameters</Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetRecordLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsOldJournal

		Try

			' Add a WHERE clause for each parameter passed in
			Dim aList As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If TypeOf sp.Value Is String Then
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If aList.Count > 0 Then
				strSql = strSql & " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdaptor As New SqlDataAdapter(scCmd)
					Dim dsData As New clsDsOldJournal
					sdaAdaptor.Fill(dsData, "OldJournal")
					Return dsData
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetRecord: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

	End Function

#End Region

#Region "GetDataRow Methods"

	''' <Summary>
	''' This function fills a clsDrOldJournal object from the database {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="stTransaction">A valid SqlTransaction</Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetDataRow(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDbOldJournal.clsDrOldJournal

		Dim drCurrent As clsDbOldJournal.clsDrOldJournal = Nothing

		Try

			' Fetch the table record
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"

			' When the connection holds an open local transaction, SqlClient requires every
			' command on it to carry that transaction, which is why it is passed here. Nothing is
			' accepted when no transaction is open.
			Using objCmd As New SqlCommand(strSql, scConnection, stTransaction)
				objCmd.CommandTimeout = 15

				Using objAdpt As New SqlDataAdapter(objCmd)

					Using dt As New clsDtOldJournal
						' Filling the typed table makes each row a clsDrOldJournal, which is what
						' lets the DirectCast below succeed.
						objAdpt.Fill(dt)
						' Load the first row
						If dt.Rows.Count > 0 Then
							' Only the first row is kept and any others are dropped. This query
							' has no ORDER BY, so which row comes first is left to SQL Server.
							' With no rows the method returns Nothing.
							drCurrent = DirectCast(dt.Rows(0), clsDbOldJournal.clsDrOldJournal)
						End If
					End Using
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetDataRow: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

		Return drCurrent

	End Function

	''' <Summary>
	''' This function fills a clsDrOldJournal object from the database {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="stTransaction">A valid SqlTransaction</Param>
	''' <Param name="aspParams">an Array of SqlParameters</Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetDataRow(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDbOldJournal.clsDrOldJournal

		Dim drCurrent As clsDbOldJournal.clsDrOldJournal = Nothing

		Try

			' Add a WHERE clause for each parameter passed in
			Dim aList As New List(Of String)
			Dim sSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If aList.Count > 0 Then
				sSql = sSql & " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using objCmd As New SqlCommand(sSql, scConnection, stTransaction)
				objCmd.CommandTimeout = 15
				objCmd.Parameters.AddRange(aspParams)

				Using objAdpt As New SqlDataAdapter(objCmd)

					Using dt As New clsDtOldJournal
						objAdpt.Fill(dt)
						' Load the first row
						If dt.Rows.Count > 0 Then
							' When several rows match all filters, only the first returned one is
							' kept; when none match, Nothing is returned.
							drCurrent = DirectCast(dt.Rows(0), clsDbOldJournal.clsDrOldJournal)
						End If
					End Using
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetDataRow: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

		Return drCurrent

	End Function

	''' <Summary>
	''' This function fills a clsDrOldJournal object from the database {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="stTransaction">A valid SqlTransaction</Param>
	''' <Param name="aspParams">an Array of SqlParameters</Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetDataRowLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDbOldJournal.clsDrOldJournal

		Dim drCurrent As clsDbOldJournal.clsDrOldJournal = Nothing

		Try

			' Add a WHERE clause for each parameter passed in
			Dim aList As New List(Of String)
			Dim sSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				If TypeOf sp.Value Is String Then
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If aList.Count > 0 Then
				sSql = sSql & " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using objCmd As New SqlCommand(sSql, scConnection, stTransaction)
				objCmd.CommandTimeout = 15
				objCmd.Parameters.AddRange(aspParams)

				Using objAdpt As New SqlDataAdapter(objCmd)

					Using dt As New clsDtOldJournal
						objAdpt.Fill(dt)
						' Load the first row
						If dt.Rows.Count > 0 Then
							' Only the first row matching every LIKE or equality filter is kept;
							' no match returns Nothing.
							drCurrent = DirectCast(dt.Rows(0), clsDbOldJournal.clsDrOldJournal)
						End If
					End Using
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetDataRow: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

		Return drCurrent

	End Function

	''' <Summary>
	''' This function fills a clsDrOldJournal object from the database {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="stTransaction">A valid SqlTransaction</Param>
	''' <Param name="intID"></Param>
	''' <Remarks></Remarks>
	Friend Overloads Shared Function GetDataRow(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDbOldJournal.clsDrOldJournal

		Dim drCurrent As clsDbOldJournal.clsDrOldJournal = Nothing

		Try

			' Fetch the table record
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal] WHERE [ID] = @ID"

			Using objCmd As New SqlCommand(strSql, scConnection, stTransaction)
				objCmd.CommandTimeout = 15
				objCmd.Parameters.AddWithValue("@ID", intID)

				Using objAdpt As New SqlDataAdapter(objCmd)

					Using dt As New clsDtOldJournal
						objAdpt.Fill(dt)
						' Load the first row
						If dt.Rows.Count > 0 Then
							' A lookup by ID returns the first row found for that value, or
							' Nothing when no row has it.
							drCurrent = DirectCast(dt.Rows(0), clsDbOldJournal.clsDrOldJournal)
						End If
					End Using
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetDataRow: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

		Return drCurrent

	End Function

#End Region

#Region "GetDataTable Methods"

	''' <Summary>
	''' This function gets a dataTable {OldJournal}
	''' </Summary>
	''' <Param name="scConnection">A valid SqlConnection</Param>
	''' <Param name="stTransaction">A valid SqlTransaction</Param>
	''' <Remarks></Remarks>
	Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDbOldJournal.clsDtOldJournal

		Try

			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"

			Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15

				Using sdaAdaptor As New SqlDataAdapter(scCmd)
					' The typed table is created outside any Using because it is returned;
					' disposing the adapter and command leaves it intact.
					Dim dtTable As New clsDbOldJournal.clsDtOldJournal
					sdaAdaptor.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Ignore this - don't need to handle it and will be raised when the thread is shutting down
			Throw
		Catch exp As Exception
			' Some other exception
			Throw New ApplicationException("clsDbOldJournal.GetDataTable: Error retrieving data from table ""OldJournal"": " & exp.Message, exp)
		End Try

	End Function

#End Region

End Class
