' Reads rows of the RecordDeletedLog table into typed ADO.NET containers: a table
' (clsDtRecordDeletedLog), a data set (clsDsRecordDeletedLog) or a single row
' (clsDrRecordDeletedLog). Every query selects the same seven columns. The filtered variants build
' a WHERE clause from the caller's SqlParameter objects: each parameter name, with its '@'
' removed, becomes the column name, and the conditions are joined with AND. The Like variants
' compare string-valued parameters with LIKE and all other values with '=', and the Sort variants
' append the caller's ORDER BY text unchanged. The caller supplies the connection, and any error
' other than a thread abort is rethrown as an ApplicationException that keeps the original as its
' inner exception.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Partial Friend NotInheritable Class clsDbRecordDeletedLog

#Region "GetDataTable"

	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRecordDeletedLog
		Try
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

			For Each spParam In aspParams
				' The name check runs before any SQL is sent. Because it sits inside the Try, the
				' exception thrown here is wrapped again by the general Catch below, so its
				' message also gets the method prefix.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only values that are a String at run time get LIKE, so a wildcard such as '%'
				' must be part of the value; a DBNull, number or date value uses '='. Trim strips
				' '@' from both ends, so '@RecordID' names the column [RecordID].
				If TypeOf spParam.Value Is String Then
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With an empty parameter array no WHERE is added, and every row of the table is
			' returned.
			If lstWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			' strOrderBy is inserted as SQL text, so it must be a valid ORDER BY list such as
			' '[WhenDeleted] DESC'; an empty string yields invalid SQL, which surfaces as the
			' wrapped exception.
			strSQL &= " ORDER BY " & strOrderBy

			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				' CommandTimeout is in seconds; a query that runs longer than 15 seconds fails
				' with a SqlException, which the Catch below wraps.
				scmdCommand.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached here, so their names match
				' the @names written into the WHERE clause above.
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)

					Dim dtData As New clsDtRecordDeletedLog
					' Fill opens the connection if it is closed and closes it again afterwards; a
					' connection the caller has already opened stays open.
					sdaDataAdapter.Fill(dtData)

					Return dtData
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged instead of being wrapped by the general handler
			' below.
			Throw

		Catch exp As Exception
			' Every other failure, including the '@' check above, becomes an ApplicationException
			' whose message adds the method and table names and whose InnerException keeps the
			' original error.
			Throw New ApplicationException("clsDbRecordDeletedLog.GetDataTable: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try
	End Function

#End Region


#Region "GetDataSet"

	''' <summary>
	''' Returns the whole table, unfiltered and unsorted, in a typed data set.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsRecordDeletedLog
		Try
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)
					Dim dsDataSet As New clsDsRecordDeletedLog
					' Rows go into the data set's table named "RecordDeletedLog"; Fill creates
					' that table if the data set has none by that name.
					sdaDataAdapter.Fill(dsDataSet, "RecordDeletedLog")

					Return dsDataSet
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try
	End Function

	''' <summary>
	''' Same query as the unfiltered GetDataSet, with strOrderBy appended right after the table
	''' name, so the text must be a column list that is valid in ORDER BY.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsRecordDeletedLog
		Try
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog] ORDER BY " & strOrderBy
			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)
					Dim dsDataSet As New clsDsRecordDeletedLog
					sdaDataAdapter.Fill(dsDataSet, "RecordDeletedLog")

					Return dsDataSet
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try
	End Function

	''' <summary>
	''' Exact-match filter: every parameter becomes an '=' condition, string values included, so a
	''' '%' in a value is compared literally rather than used as a wildcard.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRecordDeletedLog
		Try
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)

					Dim dsDataSet As New clsDsRecordDeletedLog
					sdaDataAdapter.Fill(dsDataSet, "RecordDeletedLog")

					Return dsDataSet
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try
	End Function

	''' <summary>
	''' Combines the exact-match filter of the parameterised GetDataSet with the appended ORDER BY
	''' of GetDataSetSort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRecordDeletedLog
		Try
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			' ORDER BY must come after the WHERE clause, so it is appended only once the
			' conditions have been joined.
			strSQL &= " ORDER BY " & strOrderBy

			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)

					Dim dsDataSet As New clsDsRecordDeletedLog
					sdaDataAdapter.Fill(dsDataSet, "RecordDeletedLog")

					Return dsDataSet
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try
	End Function

	''' <summary>
	''' Works like GetDataSet with parameters, except that string values are matched with LIKE; with
	''' no parameters it returns the whole table.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRecordDeletedLog
		Try
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Example: @TableName = 'Cust%' gives [TableName] LIKE @TableName and matches
				' every table name starting with Cust, while @StoreID = 7 gives [StoreID] =
				' @StoreID.
				If TypeOf spParam.Value Is String Then
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)

					Dim dsDataSet As New clsDsRecordDeletedLog
					sdaDataAdapter.Fill(dsDataSet, "RecordDeletedLog")

					Return dsDataSet
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try
	End Function

	''' <summary>
	''' Data-set counterpart of GetDataTableLikeSort: it builds the same WHERE and ORDER BY text but
	''' fills a clsDsRecordDeletedLog instead of a bare table.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRecordDeletedLog
		Try
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			strSQL &= " ORDER BY " & strOrderBy

			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)

					Dim dsDataSet As New clsDsRecordDeletedLog
					sdaDataAdapter.Fill(dsDataSet, "RecordDeletedLog")

					Return dsDataSet
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try
	End Function

#End Region

#Region "GetRecord"
	''' <summary>
	''' Applies no filter and returns every row in a data set, using the same query and giving the
	''' same result as the parameterless GetDataSet.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection) As clsDsRecordDeletedLog
		Try
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"
			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)
					Dim dsDataSet As New clsDsRecordDeletedLog
					sdaDataAdapter.Fill(dsDataSet, "RecordDeletedLog")

					Return dsDataSet
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetRecord: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try
	End Function

	''' <summary>
	''' Runs the same exact-match query as the parameterised GetDataSet; because the result is a
	''' data set, a filter that matches several rows returns all of them, not just one.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRecordDeletedLog
		Try
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)
					Dim dsDataSet As New clsDsRecordDeletedLog
					sdaDataAdapter.Fill(dsDataSet, "RecordDeletedLog")

					Return dsDataSet
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetRecord: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try
	End Function

	''' <summary>
	''' LIKE variant of GetRecord: string parameters are matched as patterns and all other values by
	''' equality.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRecordDeletedLog
		Try
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)
					Dim dsDataSet As New clsDsRecordDeletedLog
					sdaDataAdapter.Fill(dsDataSet, "RecordDeletedLog")

					Return dsDataSet
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetRecord: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try
	End Function
#End Region

#Region "Get Single Data Row"
	''' <summary>
	''' Returns the first row that the unfiltered query yields, or Nothing when the table is empty;
	''' without ORDER BY, SQL Server does not guarantee which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrRecordDeletedLog
		Dim drData As clsDrRecordDeletedLog = Nothing
		Try
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

			' The transaction is passed to the command because SqlClient will not run a command on
			' a connection with a pending local transaction unless the command is enlisted in that
			' transaction; Nothing is accepted when no transaction is open.
			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				scmdCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)
					Using dtData As New clsDtRecordDeletedLog
						sdaDataAdapter.Fill(dtData)
						' Only row 0 is kept; any further rows read by Fill are not returned.
						If dtData.Rows.Count > 0 Then
							drData = CType(dtData.Rows(0), clsDrRecordDeletedLog)
						End If
					End Using
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetDataRow: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try

		' drData stays Nothing when no row was read, so callers must check for Nothing before
		' reading its fields.
		Return drData
	End Function

	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrRecordDeletedLog
		Dim drData As clsDrRecordDeletedLog = Nothing
		Try
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [TableName], [IDFieldName], [RecordID], [WhenDeleted], [StoreID], [DBTimeStamp], [ID] FROM [RecordDeletedLog]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWheres.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			End If

			Using scmdCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				scmdCommand.CommandTimeout = 15
				scmdCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmdCommand)
					Using dtData As New clsDtRecordDeletedLog
						sdaDataAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							' If several rows match the filter, only the first one read is
							' returned.
							drData = CType(dtData.Rows(0), clsDrRecordDeletedLog)
						End If
					End Using
				End Using
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New ApplicationException("clsDbRecordDeletedLog.GetDataRow: Error retrieving data from table ""RecordDeletedLog"": " & exp.Message, exp)

		End Try

		' Reached only when no exception was thrown; the value is the first matching row or
		' Nothing.
		Return drData
	End Function


#End Region

End Class
