' Reads rows of the MRS_Sync table, either into the typed clsDsMRS_Sync dataset or as a single
' typed row. Most methods select the four columns and turn each SqlParameter's name into a WHERE
' condition on the column of the same name. Some then add an ORDER BY that must pass a regex
' check, and some fill the "MRS_Sync" table on a connection they open themselves from
' Settings.RmsConnectionString. The Like variants compare string-valued parameters with LIKE, and
' the Integer overloads filter on SyncID alone. The GetDataRow overloads use a connection the
' caller supplies and return only the first row, or Nothing.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbMRS_Sync

#Region " Public GetDataSet() Methods "

	''' <summary>
	''' Fills a new dataset with the rows whose columns equal every given parameter value. With no
	''' parameters the query has no WHERE clause, so the whole table is returned.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync
		Dim dsDataSet As clsDsMRS_Sync

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each spParam As SqlParameter In aspParams
				' Parameter names are checked before any connection is opened. A name without the
				' '@' prefix aborts the call with an ApplicationException, wrapped again by the
				' outer Catch.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The parameter name minus its '@' becomes the column name, so each name must
				' match a MRS_Sync column or the server rejects the query. For example,
				' @MachineName yields "[MachineName] = @MachineName".
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Conditions are ANDed together. For example, @MachineName and @Operation give " WHERE
			' [MachineName] = @MachineName AND [Operation] = @Operation".
			If (astrWhere.Count > 0) Then strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			' Each call opens and disposes its own connection, so nothing is held between calls.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdSel As New SqlCommand(strSql, scConnection)
					' The timeout is in seconds; a slower query fails and is reported through the
					' outer Catch.
					cmdSel.CommandTimeout = 15
					' The same parameter objects that named the WHERE clause supply its values,
					' which keeps placeholders and values matched one to one.
					cmdSel.Parameters.AddRange(aspParams)
					Using daAdapter As New SqlDataAdapter(cmdSel)
						dsDataSet = New clsDsMRS_Sync
						' Loads the rows into the dataset's "MRS_Sync" table; a query matching
						' nothing leaves that table empty rather than returning Nothing.
						daAdapter.Fill(dsDataSet, "MRS_Sync")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eExcept As Threading.ThreadAbortException
			' Thread aborts pass through as they are instead of being wrapped in an
			' ApplicationException like other errors.
			Throw
		Catch eExcept As Exception
			' Any other failure, including a bad parameter name or a SQL error, is wrapped with
			' the table name, and the original is kept as the inner exception.
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return dsDataSet
	End Function

	''' <summary>
	''' Same equality filter as GetDataSet, with rows ordered by strOrderBy. The sort text is
	''' checked before the connection is opened.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync
		Dim dsDataSet As clsDsMRS_Sync

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (astrWhere.Count > 0) Then strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			' The sort text may only be one or more comma-separated column names, optionally
			' bracketed, each optionally followed by ASC or DESC in any case. "[Timestamp] DESC,
			' SyncID" passes. An empty string, or "Timestamp; SELECT 1", fails because of the
			' required word characters or the ';'.
			If Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' The checked text is appended as is, because ORDER BY cannot take a parameter.
			strSql &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdSel As New SqlCommand(strSql, scConnection)
					cmdSel.CommandTimeout = 15
					cmdSel.Parameters.AddRange(aspParams)
					Using daAdapter As New SqlDataAdapter(cmdSel)
						dsDataSet = New clsDsMRS_Sync
						daAdapter.Fill(dsDataSet, "MRS_Sync")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return dsDataSet
	End Function

	''' <summary>
	''' Works like GetDataSet, but any parameter whose Value is a String is matched with LIKE, so
	''' the caller supplies the wildcards.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync
		Dim dsDataSet As clsDsMRS_Sync

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The operator depends on the runtime type of Value. A String such as "PC%" gives
				' "[MachineName] LIKE @MachineName", while an Integer or DBNull value falls back
				' to "=".
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (astrWhere.Count > 0) Then strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdSel As New SqlCommand(strSql, scConnection)
					cmdSel.CommandTimeout = 15
					cmdSel.Parameters.AddRange(aspParams)
					Using daAdapter As New SqlDataAdapter(cmdSel)
						dsDataSet = New clsDsMRS_Sync
						daAdapter.Fill(dsDataSet, "MRS_Sync")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return dsDataSet
	End Function

	''' <summary>
	''' Combines the LIKE/equality filter of GetDataSetLike with the ORDER BY check of
	''' GetDataSetSort; the sort text is validated after the WHERE clause is built.
	''' </summary>
	Friend Shared Overloads Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync
		Dim dsDataSet As clsDsMRS_Sync

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (astrWhere.Count > 0) Then strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			' The same whitelist pattern is used in every sort method, so an expression accepted
			' here is accepted by all of them.
			If Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdSel As New SqlCommand(strSql, scConnection)
					cmdSel.CommandTimeout = 15
					cmdSel.Parameters.AddRange(aspParams)
					Using daAdapter As New SqlDataAdapter(cmdSel)
						dsDataSet = New clsDsMRS_Sync
						daAdapter.Fill(dsDataSet, "MRS_Sync")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return dsDataSet
	End Function

	''' <summary>
	''' Fetches the rows whose SyncID equals intSyncID, using a fixed query and a single named
	''' parameter rather than a generated WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intSyncID As Integer) As clsDsMRS_Sync
		Dim dsDataSet As clsDsMRS_Sync

		Try
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdSel As New SqlCommand(strSql, scConnection)
					cmdSel.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument.
					cmdSel.Parameters.AddWithValue("@SyncID", intSyncID)
					Using daAdapter As New SqlDataAdapter(cmdSel)
						dsDataSet = New clsDsMRS_Sync
						daAdapter.Fill(dsDataSet, "MRS_Sync")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return dsDataSet
	End Function

	''' <summary>
	''' Same SyncID filter as the Integer GetDataSet, with an ordering. Here the sort text is
	''' validated before the SQL string is even built.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intSyncID As Integer) As clsDsMRS_Sync
		Dim dsDataSet As clsDsMRS_Sync

		Try
			If Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdSel As New SqlCommand(strSql, scConnection)
					cmdSel.CommandTimeout = 15
					cmdSel.Parameters.AddWithValue("@SyncID", intSyncID)
					Using daAdapter As New SqlDataAdapter(cmdSel)
						dsDataSet = New clsDsMRS_Sync
						daAdapter.Fill(dsDataSet, "MRS_Sync")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return dsDataSet
	End Function

#End Region

#Region " SelectRecord Methods "

	''' <summary>
	''' Runs the same SyncID query as GetDataSet(intSyncID) and returns the whole dataset, which
	''' holds no rows when the ID is not found.
	''' </summary>
	Friend Shared Overloads Function GetRecord(ByVal intSyncID As Integer) As clsDsMRS_Sync
		Dim dsDataSet As clsDsMRS_Sync

		Try
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdSel As New SqlCommand(strSql, scConnection)
					cmdSel.CommandTimeout = 15
					cmdSel.Parameters.AddWithValue("@SyncID", intSyncID)
					Using daAdapter As New SqlDataAdapter(cmdSel)
						dsDataSet = New clsDsMRS_Sync
						daAdapter.Fill(dsDataSet, "MRS_Sync")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetRecord: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return dsDataSet
	End Function

	''' <summary>
	''' Same equality filtering as GetDataSet(ParamArray); only the error text differs, naming
	''' GetRecord.
	''' </summary>
	Friend Shared Overloads Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync
		Dim dsDataSet As clsDsMRS_Sync

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (astrWhere.Count > 0) Then strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdSel As New SqlCommand(strSql, scConnection)
					cmdSel.CommandTimeout = 15
					cmdSel.Parameters.AddRange(aspParams)
					Using daAdapter As New SqlDataAdapter(cmdSel)
						dsDataSet = New clsDsMRS_Sync
						daAdapter.Fill(dsDataSet, "MRS_Sync")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetRecord: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return dsDataSet
	End Function

	''' <summary>
	''' Same LIKE-for-strings filtering as GetDataSetLike; it returns a dataset, not a single row.
	''' </summary>
	Friend Shared Overloads Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync
		Dim dsDataSet As clsDsMRS_Sync

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (astrWhere.Count > 0) Then strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdSel As New SqlCommand(strSql, scConnection)
					cmdSel.CommandTimeout = 15
					cmdSel.Parameters.AddRange(aspParams)
					Using daAdapter As New SqlDataAdapter(cmdSel)
						dsDataSet = New clsDsMRS_Sync
						daAdapter.Fill(dsDataSet, "MRS_Sync")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetRecord: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return dsDataSet
	End Function

#End Region

#Region " SelectDataTable Methods "

	''' <summary>
	''' Reads the unfiltered table on the caller's connection and returns its first row cast to the
	''' typed row class, or Nothing when the table is empty. No ORDER BY is given, so which row
	''' comes first is up to the server.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbMRS_Sync.clsDrMRS_Sync
		Dim drMRS_Sync As clsDbMRS_Sync.clsDrMRS_Sync = Nothing

		Try
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			' The connection is neither opened nor closed here; the caller owns it.
			' SqlDataAdapter.Fill opens a closed connection for the duration of the fill and
			' leaves an already open one open.
			Using cmdSel As New SqlCommand(strSql, scConnection)
				cmdSel.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdSel)
					Using dtMRS_Sync As New clsDbMRS_Sync.clsDtMRS_Sync
						daAdapter.Fill(dtMRS_Sync)
						' Rows(0) is read only when at least one row exists, so an empty result
						' returns Nothing instead of raising an index error.
						If dtMRS_Sync.Rows.Count > 0 Then _
						 drMRS_Sync = CType(dtMRS_Sync.Rows(0), clsDbMRS_Sync.clsDrMRS_Sync)
					End Using
				End Using
			End Using

		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return drMRS_Sync
	End Function

	''' <summary>
	''' Filtered form of GetDataRow, with equality conditions built from the parameter names as in
	''' GetDataSet. It returns the first matching row or Nothing.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbMRS_Sync.clsDrMRS_Sync
		Dim drMRS_Sync As clsDbMRS_Sync.clsDrMRS_Sync = Nothing

		Try
			Dim astrWhere As New List(Of String)
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (astrWhere.Count > 0) Then strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")

			Using cmdSel As New SqlCommand(strSql, scConnection)
				cmdSel.CommandTimeout = 15
				' Parameter values bind to the placeholders generated above; on the caller's
				' connection the command runs outside any transaction unless one is assigned
				' elsewhere.
				cmdSel.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdSel)
					Using dtMRS_Sync As New clsDbMRS_Sync.clsDtMRS_Sync
						daAdapter.Fill(dtMRS_Sync)
						' When several rows match, only the first is returned and the rest are
						' discarded.
						If dtMRS_Sync.Rows.Count > 0 Then _
						 drMRS_Sync = CType(dtMRS_Sync.Rows(0), clsDbMRS_Sync.clsDrMRS_Sync)
					End Using
				End Using
			End Using

		Catch eExcept As Threading.ThreadAbortException
			Throw
		Catch eExcept As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & eExcept.Message, eExcept)
		End Try
		Return drMRS_Sync
	End Function

#End Region

End Class
