Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbItemMessage

	''' <summary>Get a data set from the database</summary>
	''' <param name="strOrderBy">SQL order by clause</param>
	''' <param name="scConnection">The database connection</param>
	''' <returns>this data set</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemMessage
		' Filters with "=" on every parameter and sorts by strOrderBy. With no parameters, every
		' row of ItemMessage is returned in that order.
		Try
			Dim lstColumnValuePairs As New List(Of String)
			Dim strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"

			' Loop through parameters, validating & constructing. Also, parameters may be optional. '
			For Each spCurrentParam As SqlParameter In aspParams
				' This check runs inside the Try, so the catch below wraps this exception again
				' and its message carries both texts.
				If Not spCurrentParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrentParam.ParameterName)
				' The parameter name without its '@' is used as the column name, so each name must
				' match an ItemMessage column. For example, "@AgeLimit" gives "[AgeLimit] =
				' @AgeLimit". Trim removes '@' from both ends of the name.
				lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] = " & spCurrentParam.ParameterName)
			Next
			' With two parameters, "@Title" and "@AgeLimit", this appends " WHERE [Title] = @Title
			' AND [AgeLimit] = @AgeLimit". Every condition must hold for a row to match.
			If lstColumnValuePairs.Count > 0 Then strSQLQuery &= " WHERE " & Join(lstColumnValuePairs.ToArray, " AND ")

			' strOrderBy is appended as raw SQL text, so it must be a non-empty ORDER BY list such
			' as "[Title], [ID] DESC". An empty string leaves a bare ORDER BY, and the query fails
			' as the wrapped ApplicationException below.
			strSQLQuery &= " ORDER BY " & strOrderBy

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection)
				' The timeout is in seconds. If it runs out, a SqlException is raised and wrapped
				' by the catch below.
				scmdADO.CommandTimeout = 15
				' These same SqlParameter instances now belong to this command's collection. A
				' later call must therefore be given new instances.
				scmdADO.Parameters.AddRange(aspParams)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Dim dsThisDataSet As New clsDsItemMessage
					' Fill opens a closed connection and closes it again, and it leaves an open
					' connection open. The rows go into the data set's "ItemMessage" table;
					' without that name Fill would use a table called "Table".
					scdaADO.Fill(dsThisDataSet, "ItemMessage")
					Return dsThisDataSet
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			' The abort is rethrown as is, so that an aborting thread is not reported as a data
			' error.
			Throw
		Catch excep As Exception
			' The original exception is kept as the inner exception, and its message is repeated
			' here.
			Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
	End Function


	''' <summary>Get a data set from the database</summary>
	''' <param name="scConnection">The database connection</param>
	''' <param name="aspParams">an array of SQL parameters containing criteria for which the data is selected.</param>
	''' <returns>this data set</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemMessage
		' String-valued parameters match with LIKE and all others with "=". No order is applied.
		Try
			Dim lstColumnValuePairs As New List(Of String)
			Dim strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"

			' Loop through parameters, validating & constructing. Also, parameters may be optional. '
			For Each spCurrentParam As SqlParameter In aspParams
				If Not spCurrentParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrentParam.ParameterName)
				If TypeOf spCurrentParam.Value Is String Then
					' A String value is matched with LIKE, so the caller puts any % or _ wildcards
					' in the value itself. For example, "@Title" with "Sale%" matches titles that
					' start with "Sale".
					lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] LIKE " & spCurrentParam.ParameterName)
				Else
					' Values that are not Strings, including DBNull, take this "=" branch.
					lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] = " & spCurrentParam.ParameterName)
				End If
			Next
			If lstColumnValuePairs.Count > 0 Then strSQLQuery &= " WHERE " & Join(lstColumnValuePairs.ToArray, " AND ")

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection)
				scmdADO.CommandTimeout = 15
				scmdADO.Parameters.AddRange(aspParams)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Dim dsThisDataSet As New clsDsItemMessage
					scdaADO.Fill(dsThisDataSet, "ItemMessage")
					Return dsThisDataSet
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
	End Function


	''' <summary>Get a data set from the database</summary>
	''' <param name="strOrderBy">SQL order by clause</param>
	''' <param name="scConnection">The database connection</param>
	''' <param name="aspParams">an array of SQL parameters containing criteria for which the data is selected.</param>
	''' <returns>this data set</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemMessage
		' This works like GetDataSetLike, with the rows then sorted by strOrderBy. The same
		' non-empty rule applies to strOrderBy.
		Try
			Dim lstColumnValuePairs As New List(Of String)
			Dim strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"

			' Loop through parameters, validating & constructing. Also, parameters may be optional. '
			For Each spCurrentParam As SqlParameter In aspParams
				If Not spCurrentParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrentParam.ParameterName)
				If TypeOf spCurrentParam.Value Is String Then
					lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] LIKE " & spCurrentParam.ParameterName)
				Else
					lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] = " & spCurrentParam.ParameterName)
				End If
			Next
			If lstColumnValuePairs.Count > 0 Then strSQLQuery &= " WHERE " & Join(lstColumnValuePairs.ToArray, " AND ")
			strSQLQuery &= " ORDER BY " & strOrderBy

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection)
				scmdADO.CommandTimeout = 15
				scmdADO.Parameters.AddRange(aspParams)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Dim dsThisDataSet As New clsDsItemMessage
					scdaADO.Fill(dsThisDataSet, "ItemMessage")
					Return dsThisDataSet
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
	End Function


	''' <summary>Get a data set from the database based on the master keys</summary>
	''' <param name="scConnection">The database connection</param>
	''' <param name="intID">field to select on</param>
	''' <returns>this data set</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsItemMessage
		' Selects the rows whose [ID] equals intID. When none match, an empty data set is
		' returned.
		Try
			' Define SQL query '
			Const strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage] WHERE [ID] = @ID"

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection)
				scmdADO.CommandTimeout = 15
				' An Integer value makes AddWithValue send the parameter as a SQL int.
				scmdADO.Parameters.AddWithValue("@ID", intID)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Dim dsThisDataSet As New clsDsItemMessage
					scdaADO.Fill(dsThisDataSet, "ItemMessage")
					Return dsThisDataSet
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
	End Function


	''' <summary>Get a data set from the database based on the master keys</summary>
	''' <param name="strOrderBy">SQL order by clause</param>
	''' <param name="scConnection">The database connection</param>
	''' <param name="intID">field to select on</param>
	''' <returns>this data set</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsItemMessage
		' strOrderBy is appended as raw SQL text here as well, and it must not be empty.
		Try
			' Define SQL query '
			Dim strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage] WHERE [ID] = @ID ORDER BY " & strOrderBy

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection)
				scmdADO.CommandTimeout = 15
				scmdADO.Parameters.AddWithValue("@ID", intID)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Dim dsThisDataSet As New clsDsItemMessage
					scdaADO.Fill(dsThisDataSet, "ItemMessage")
					Return dsThisDataSet
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
	End Function


	''' <summary>Get a data set from the database based on the master keys</summary>
	''' <param name="scConnection">The database connection</param>
	''' <param name="intID">field to select on</param>
	''' <returns>this data set</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsItemMessage
		' This runs the same query and returns the same result as GetDataSet(scConnection, intID).
		Try
			' Define SQL query '
			Const strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage] WHERE [ID] = @ID"

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection)
				scmdADO.CommandTimeout = 15
				scmdADO.Parameters.AddWithValue("@ID", intID)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Dim dsThisDataSet As New clsDsItemMessage
					scdaADO.Fill(dsThisDataSet, "ItemMessage")
					Return dsThisDataSet
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetRecord: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
	End Function


	''' <summary>Get a data set from the database based on the master keys</summary>
	''' <param name="scConnection">The database connection</param>
	''' <param name="aspParams">an array of SQL parameters containing criteria for which the data is selected.</param>
	''' <returns>this data set</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemMessage
		' Every row that matches is returned, not just one. With no parameters, the whole table is
		' returned.
		Try
			Dim lstColumnValuePairs As New List(Of String)
			Dim strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"

			' Loop through parameters, validating & constructing. Also, parameters may be optional. '
			For Each spCurrentParam As SqlParameter In aspParams
				If Not spCurrentParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrentParam.ParameterName)
				lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] = " & spCurrentParam.ParameterName)
			Next
			If lstColumnValuePairs.Count > 0 Then strSQLQuery &= " WHERE " & Join(lstColumnValuePairs.ToArray, " AND ")

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection)
				scmdADO.CommandTimeout = 15
				scmdADO.Parameters.AddRange(aspParams)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Dim dsThisDataSet As New clsDsItemMessage
					scdaADO.Fill(dsThisDataSet, "ItemMessage")
					Return dsThisDataSet
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetRecord: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
	End Function


	''' <summary>Get a data set from the database based on the master keys</summary>
	''' <param name="scConnection">The database connection</param>
	''' <param name="aspParams">an array of SQL parameters containing criteria for which the data is selected.</param>
	''' <returns>this data set</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemMessage
		' String-valued parameters match with LIKE, so several rows may come back.
		Try
			Dim lstColumnValuePairs As New List(Of String)
			Dim strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"

			' Loop through parameters, validating & constructing. Also, parameters may be optional. '
			For Each spCurrentParam As SqlParameter In aspParams
				If Not spCurrentParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrentParam.ParameterName)
				If TypeOf spCurrentParam.Value Is String Then
					lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] LIKE " & spCurrentParam.ParameterName)
				Else
					lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] = " & spCurrentParam.ParameterName)
				End If
			Next
			If lstColumnValuePairs.Count > 0 Then strSQLQuery &= " WHERE " & Join(lstColumnValuePairs.ToArray, " AND ")

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection)
				scmdADO.CommandTimeout = 15
				scmdADO.Parameters.AddRange(aspParams)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Dim dsThisDataSet As New clsDsItemMessage
					scdaADO.Fill(dsThisDataSet, "ItemMessage")
					Return dsThisDataSet
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetRecord: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
	End Function


	''' <summary>Get exactly one data row from the database</summary>
	''' <param name="scConnection">the database connection</param>
	''' <returns>this data row, or null if the row doesn't exist</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrItemMessage
		Dim drThisDataRow As clsDrItemMessage = Nothing
		' Reads the whole table and keeps only its first row.
		Try
			Const strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection, stTransaction)
				' If the connection has a pending transaction, stTransaction must be that
				' transaction, because SqlClient rejects other commands on such a connection.
				' Nothing is accepted when there is no transaction.
				scmdADO.CommandTimeout = 15
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Using dtThisDataTable As New clsDtItemMessage
						scdaADO.Fill(dtThisDataTable)

						' Only the first row is kept, and any further matches are dropped. With no
						' ORDER BY, which row comes first is not fixed. An empty result returns
						' Nothing.
						If dtThisDataTable.Rows.Count > 0 Then drThisDataRow = dtThisDataTable.Rows(0)
					End Using
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetDataRow: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
		' Return record '
		Return drThisDataRow
	End Function


	''' <summary>Get exactly one data row from the database</summary>
	''' <param name="scConnection">The database connection</param>
	''' <param name="aspParams">an array of SQL parameters containing criteria for which the data is selected.</param>
	''' <returns>this data row, or null if the row doesn't exist</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrItemMessage
		Dim drThisDataRow As clsDrItemMessage = Nothing
		' Filters with "=" on every parameter and returns the first match. With no parameters,
		' this is the first row of the whole table.
		Try
			Dim lstColumnValuePairs As New List(Of String)
			Dim strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"

			' Loop through parameters, validating & constructing. Also, parameters may be optional. '
			For Each spCurrentParam As SqlParameter In aspParams
				If Not spCurrentParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrentParam.ParameterName)
				lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] = " & spCurrentParam.ParameterName)
			Next
			If lstColumnValuePairs.Count > 0 Then strSQLQuery &= " WHERE " & Join(lstColumnValuePairs.ToArray, " AND ")

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection, stTransaction)
				scmdADO.CommandTimeout = 15
				scmdADO.Parameters.AddRange(aspParams)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Using dtThisDataTable As New clsDtItemMessage
						scdaADO.Fill(dtThisDataTable)

						If dtThisDataTable.Rows.Count > 0 Then drThisDataRow = dtThisDataTable.Rows(0)
					End Using
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetDataRow: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
		' Return record '
		Return drThisDataRow
	End Function


	''' <summary>Get exactly one data row from the database</summary>
	''' <param name="scConnection">The database connection</param>
	''' <param name="aspParams">an array of SQL parameters containing criteria for which the data is selected.</param>
	''' <returns>this data row, or null if the row doesn't exist</returns>
	''' <remarks>The data is returned in the "ItemMessage" table</remarks>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrItemMessage
		Dim drThisDataRow As clsDrItemMessage = Nothing
		' String-valued parameters match with LIKE. A wildcard pattern can match many rows, and
		' only the first is returned.
		Try
			Dim lstColumnValuePairs As New List(Of String)
			Dim strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"

			' Loop through parameters, validating & constructing. Also, parameters may be optional. '
			For Each spCurrentParam As SqlParameter In aspParams
				If Not spCurrentParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrentParam.ParameterName)
				If TypeOf spCurrentParam.Value Is String Then
					lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] LIKE " & spCurrentParam.ParameterName)
				Else
					lstColumnValuePairs.Add("[" & spCurrentParam.ParameterName.Trim("@"c) & "] = " & spCurrentParam.ParameterName)
				End If
			Next
			If lstColumnValuePairs.Count > 0 Then strSQLQuery &= " WHERE " & Join(lstColumnValuePairs.ToArray, " AND ")

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection, stTransaction)
				scmdADO.CommandTimeout = 15
				scmdADO.Parameters.AddRange(aspParams)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Using dtThisDataTable As New clsDtItemMessage
						scdaADO.Fill(dtThisDataTable)

						If dtThisDataTable.Rows.Count > 0 Then drThisDataRow = dtThisDataTable.Rows(0)
					End Using
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetDataRow: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
		' Return record '
		Return drThisDataRow
	End Function


	''' <summary>Get exactly one data row from the database based on the primary key.</summary>
	''' <param name="scConnection">the database connection.</param>
	''' <param name="intID">the key field</param>
	''' <returns>this data row, or null if the row doesn't exist</returns>
	''' <remarks>The data is from the "ItemMessage" table</remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrItemMessage
		Dim drThisDataRow As clsDrItemMessage = Nothing
		' Looks up a single row by [ID] inside the caller's transaction.
		Try
			Const strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage] WHERE [ID] = @ID"

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection, stTransaction)
				scmdADO.CommandTimeout = 15
				scmdADO.Parameters.AddWithValue("@ID", intID)
				Using scdaADO As New SqlDataAdapter(scmdADO)
					Using dtThisDataTable As New clsDtItemMessage
						scdaADO.Fill(dtThisDataTable)

						If dtThisDataTable.Rows.Count > 0 Then drThisDataRow = dtThisDataTable.Rows(0)
					End Using
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetDataRow: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
		' Return record '
		Return drThisDataRow
	End Function

	''' <summary>Get all records from the database.</summary>
	''' <returns>Table of all ItemMessage records</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtItemMessage
		' Returns every row, unordered, read inside the caller's transaction.
		Try
			Const strSQLQuery As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"

			' Get a data adapter and the database table '
			Using scmdADO As New SqlCommand(strSQLQuery, scConnection, stTransaction)
				scmdADO.CommandTimeout = 15
				Using scdaADO As New SqlDataAdapter(scmdADO)
					' This table is returned rather than disposed, so the caller owns it.
					Dim dtReturnData As New clsDtItemMessage()
					scdaADO.Fill(dtReturnData)
					Return dtReturnData
				End Using
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch excep As Exception
			Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & excep.Message, excep)
		End Try
	End Function

End Class
