Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbNetDisplayChannel

#Region "Methods"
#Region "Get Data"
	''' <summary>
	''' Retrieve records from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="aspParams">Array of SqlParameters by which to filter the records returned.
	''' The caller must ensure these match columns in the table and also that the connection is open.</param>
	''' <returns>DataSet containing matching record(s).</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsNetDisplayChannel
		' Any failure in this block, including the missing '@' check, leaves this method as an
		' ApplicationException with the original error as its inner exception. A thread abort is
		' the only exception passed on unchanged.
		Try
			Dim lstrWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			 & " FROM [NetDisplayChannel]"
			Dim sprmParam As SqlParameter
			For Each sprmParam In aspParams
				' The column name comes from the parameter name, so each parameter must be named
				' "@" plus an existing column of NetDisplayChannel. This check runs before any SQL
				' is sent, and the Catch below wraps its exception too.
				If Not sprmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException _
					 ("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
				End If
				' For example "@Name" becomes "[Name] = @Name".
				lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sprmParam.ParameterName)
			Next
			' With no parameters there is no WHERE clause, and every row of the table is returned.
			If lstrWhere.Count > 0 Then
				' All conditions must hold. With "@Name" and "@ShowCurrentItem" the clause reads
				' "WHERE [Name] = @Name AND [ShowCurrentItem] = @ShowCurrentItem".
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
				' In seconds, half of the SqlCommand default of 30.
				cmdToExecute.CommandTimeout = 15
				' The caller's own SqlParameter objects are added to this command. ADO.NET lets a
				' parameter belong to only one collection at a time, so these instances cannot
				' still be held by another command.
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsDataSet As New clsDsNetDisplayChannel
					' Fill opens a closed connection itself and closes it again afterwards, and
					' leaves an open one open. The table name must match the typed table in
					' clsDsNetDisplayChannel, or Fill adds a new untyped table and the rows go
					' there instead.
					daTable.Fill(dsDataSet, "NetDisplayChannel")
					Return dsDataSet
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			' Rethrown as is, so a thread abort keeps its own type and is not wrapped as an
			' ApplicationException below.
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try

	End Function	'GetDataSet

	''' <summary>
	''' Retrieve records from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="strOrderBy">Column(s) by which to sort.</param>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="aspParams">Array of SqlParameters by which to filter the records returned.
	''' The caller must ensure these match columns in the table and also that the connection is open.</param>
	''' <returns>DataSet containing matching record(s).</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsNetDisplayChannel
		Try
			Dim lstrWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			 & " FROM [NetDisplayChannel]"
			Dim sprmParam As SqlParameter
			For Each sprmParam In aspParams
				If Not sprmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException _
					 ("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
				End If
				lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sprmParam.ParameterName)
			Next
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If
			' ORDER BY has to follow the WHERE clause. strOrderBy is inserted as SQL text, not as
			' a parameter, so it must be a valid column list such as "[Name], [ID] DESC". An empty
			' string leaves "ORDER BY " with nothing after it, and the query fails.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsDataSet As New clsDsNetDisplayChannel
					daTable.Fill(dsDataSet, "NetDisplayChannel")
					Return dsDataSet
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try

	End Function	'GetDataSetSort

	''' <summary>
	''' Retrieve records from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="aspParams">Array of SqlParameters by which to filter the records returned.
	''' The caller must ensure these match columns in the table and also that the connection is open.</param>
	''' <returns>DataSet containing matching record(s).</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsNetDisplayChannel
		Try
			Dim lstrWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			 & " FROM [NetDisplayChannel]"
			Dim sprmParam As SqlParameter
			For Each sprmParam In aspParams
				If Not sprmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException _
					 ("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
				End If
				' Only String values are matched with LIKE, so the caller supplies the wildcards.
				' "@Name" with "Front%" matches every name starting with "Front", and a string
				' with no wildcard characters acts as an exact match. Numbers, dates and DBNull
				' are not strings and use "=".
				If TypeOf sprmParam.Value Is String Then
					lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sprmParam.ParameterName)
				Else
					lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sprmParam.ParameterName)
				End If
			Next
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsDataSet As New clsDsNetDisplayChannel
					daTable.Fill(dsDataSet, "NetDisplayChannel")
					Return dsDataSet
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try

	End Function	'GetDataSetLike

	''' <summary>
	''' Retrieve records from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="strOrderBy">Column(s) by which to sort.</param>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="aspParams">Array of SqlParameters by which to filter the records returned.
	''' The caller must ensure these match columns in the table and also that the connection is open.</param>
	''' <returns>DataSet containing matching record(s).</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsNetDisplayChannel
		Try
			Dim lstrWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			 & " FROM [NetDisplayChannel]"
			Dim sprmParam As SqlParameter
			For Each sprmParam In aspParams
				If Not sprmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException _
					 ("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
				End If
				' Same rule as GetDataSetLike: strings use LIKE and carry their own wildcards, and
				' all other values use "=".
				If TypeOf sprmParam.Value Is String Then
					lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sprmParam.ParameterName)
				Else
					lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sprmParam.ParameterName)
				End If
			Next
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If
			' Appended after the WHERE clause. strOrderBy goes in as raw SQL text and must name
			' valid columns.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsDataSet As New clsDsNetDisplayChannel
					daTable.Fill(dsDataSet, "NetDisplayChannel")
					Return dsDataSet
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try

	End Function	'GetDataSetLikeSort

	''' <summary>
	''' Retrieve records from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="intID">table: NetDisplayChannel; column: ID</param>
	''' <returns>Single row.</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	 ) As clsDsNetDisplayChannel
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			& " FROM [NetDisplayChannel]" _
			& " WHERE [ID] = @ID"
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument. An ID with no row
				' gives an empty table, not an error.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsDataSet As New clsDsNetDisplayChannel
					daTable.Fill(dsDataSet, "NetDisplayChannel")
					Return dsDataSet
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try

	End Function	'GetDataSet

	''' <summary>
	''' Retrieve records from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="strOrderBy">Column(s) by which to sort.</param>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="intID">table: NetDisplayChannel; column: ID</param>
	''' <returns>Single row.</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	 ) As clsDsNetDisplayChannel
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			& " FROM [NetDisplayChannel]" _
			& " WHERE [ID] = @ID"
			' With the filter on ID, the sort only orders rows that share that ID.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsDataSet As New clsDsNetDisplayChannel
					daTable.Fill(dsDataSet, "NetDisplayChannel")
					Return dsDataSet
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try

	End Function	'GetDataSetSort

	''' <summary>
	''' Retrieve record(s) from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="intID">table: NetDisplayChannel; column: ID</param>
	''' <returns>Single row.</returns>
	''' <remarks>Useful for getting one record only.</remarks>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	 ) As clsDsNetDisplayChannel
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			 & " FROM [NetDisplayChannel]" _
			 & " WHERE [ID] = @ID"
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15
				' An unknown ID returns the data set with an empty table rather than Nothing.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsDataSet As New clsDsNetDisplayChannel
					daTable.Fill(dsDataSet, "NetDisplayChannel")
					Return dsDataSet
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetRecord: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try

	End Function	'GetRecord

	''' <summary>
	''' Retrieve records from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="aspParams">Array of SqlParameters by which to filter the records returned.
	''' The caller must ensure these match columns in the table and also that the connection is open.</param>
	''' <returns>DataSet containing matching record(s).</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsNetDisplayChannel
		Try
			Dim lstrWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			 & " FROM [NetDisplayChannel]"
			Dim sprmParam As SqlParameter
			For Each sprmParam In aspParams
				If Not sprmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException _
					 ("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
				End If
				lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sprmParam.ParameterName)
			Next
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15
				' As in GetDataSet, these parameter instances must not still belong to another
				' command's collection.
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsDataSet As New clsDsNetDisplayChannel
					daTable.Fill(dsDataSet, "NetDisplayChannel")
					Return dsDataSet
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetRecord: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try

	End Function	'GetRecord

	''' <summary>
	''' Retrieve records from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="aspParams">Array of SqlParameters by which to filter the records returned.
	''' The caller must ensure these match columns in the table and also that the connection is open.</param>
	''' <returns>DataSet containing matching record(s).</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetRecordLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsNetDisplayChannel
		Try
			Dim lstrWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			 & " FROM [NetDisplayChannel]"
			Dim sprmParam As SqlParameter
			For Each sprmParam In aspParams
				If Not sprmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException _
					 ("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
				End If
				' Strings use LIKE and need their own wildcards, and other values use "=".
				If TypeOf sprmParam.Value Is String Then
					lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sprmParam.ParameterName)
				Else
					lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sprmParam.ParameterName)
				End If
			Next
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsDataSet As New clsDsNetDisplayChannel
					daTable.Fill(dsDataSet, "NetDisplayChannel")
					Return dsDataSet
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetRecord: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try

	End Function	'GetRecordLike

	''' <summary>
	''' Retrieve data row from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="stTransaction">The database transaction.</param>
	''' <returns>First record, or Nothing if none.</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetDataRow _
	 (ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDbNetDisplayChannel.clsDrNetDisplayChannel

		' Stays Nothing when the query returns no rows.
		Dim drReturn As clsDbNetDisplayChannel.clsDrNetDisplayChannel = Nothing
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			 & " FROM [NetDisplayChannel]"
			' When the connection has a pending local transaction, SqlCommand requires that
			' transaction to be set on the command, so stTransaction is passed here.
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Using dtTable As New clsDbNetDisplayChannel.clsDtNetDisplayChannel
						' There is no WHERE and no ORDER BY here, so the row returned is whichever
						' one the server sends first. SQL Server guarantees no row order without
						' ORDER BY.
						daTable.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							' Rows in the typed table are clsDrNetDisplayChannel, so the cast to
							' that row type holds.
							drReturn = CType(dtTable.Rows(0), clsDbNetDisplayChannel.clsDrNetDisplayChannel)
						End If
					End Using
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try
		Return drReturn

	End Function	'GetDataRow

	''' <summary>
	''' Retrieve records from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="stTransaction">The database transaction.</param>
	''' <param name="aspParams">Array of SqlParameters by which to filter the records returned.
	''' The caller must ensure these match columns in the table and also that the connection is open.</param>
	''' <returns>Single matching record, or Nothing if none.</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbNetDisplayChannel.clsDrNetDisplayChannel

		Dim drReturn As clsDbNetDisplayChannel.clsDrNetDisplayChannel = Nothing
		Try
			Dim lstrWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			 & " FROM [NetDisplayChannel]"
			Dim sprmParam As SqlParameter
			For Each sprmParam In aspParams
				If Not sprmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException _
					 ("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
				End If
				lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sprmParam.ParameterName)
			Next
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If
			' The transaction is set on the command for the same reason as in the first
			' GetDataRow.
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Using dtTable As New clsDbNetDisplayChannel.clsDtNetDisplayChannel
						daTable.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							' If several rows match, only the first is returned and the rest are
							' dropped. With no ORDER BY, which row comes first is not defined.
							drReturn = CType(dtTable.Rows(0), clsDbNetDisplayChannel.clsDrNetDisplayChannel)
						End If
					End Using
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try
		Return drReturn

	End Function	'GetDataRow

	''' <summary>
	''' Retrieve records from the database. Designed to be called from another layer.
	''' </summary>
	''' <param name="scConnection">SQL connection to the database.</param>
	''' <param name="stTransaction">The database transaction.</param>
	''' <param name="aspParams">Array of SqlParameters by which to filter the records returned.
	''' The caller must ensure these match columns in the table and also that the connection is open.</param>
	''' <returns>Single matching record, or Nothing if none.</returns>
	''' <remarks>Generated code.</remarks>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbNetDisplayChannel.clsDrNetDisplayChannel

		Dim drReturn As clsDbNetDisplayChannel.clsDrNetDisplayChannel = Nothing
		Try
			Dim lstrWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp]" _
			 & " FROM [NetDisplayChannel]"
			Dim sprmParam As SqlParameter
			For Each sprmParam In aspParams
				If Not sprmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException _
					 ("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
				End If
				' Strings use LIKE and carry their own wildcards, and other values use "=".
				If TypeOf sprmParam.Value Is String Then
					lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sprmParam.ParameterName)
				Else
					lstrWhere.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sprmParam.ParameterName)
				End If
			Next
			If lstrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
			End If
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTable As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Using dtTable As New clsDbNetDisplayChannel.clsDtNetDisplayChannel
						daTable.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							' Only the first matching row is returned. Without ORDER BY, which of
							' several matches that is is not defined.
							drReturn = CType(dtTable.Rows(0), clsDbNetDisplayChannel.clsDrNetDisplayChannel)
						End If
					End Using
				End Using
			End Using	 'SqlCommand

		Catch exc As ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & exc.Message, exc)
		End Try
		Return drReturn

	End Function	'GetDataRowLike
#End Region

#End Region

End Class
