' Reads, filters and deletes rows of the SQL Server table POP_AdvItemUpdateLayout, and filters
' rows already loaded into its typed table. The query methods share one pattern. Each
' SqlParameter's name, minus the '@', becomes a column condition, and the conditions are joined
' with AND. The same parameter objects are attached to the command, and a new
' clsDsPOP_AdvItemUpdateLayout is filled. Callers supply the connection and transaction, except
' for one Delete overload that opens its own connection from Settings.RmsConnectionString. The two
' Lookup methods never touch the database; they build a DataTable.Select expression with literal
' values instead. Every method rethrows ThreadAbortException unchanged and wraps any other error
' in an ApplicationException that carries the original as InnerException.
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbPOP_AdvItemUpdateLayout

#Region "Data Access"

	Friend Shared Function [GetDataSetSort](ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsPOP_AdvItemUpdateLayout
		Try
			' Build the SQL statement
			Dim astrConditions As New List(Of String)
			Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"
			For Each spParam As SqlParameter In aspParams
				' The parameter name doubles as the column name, so it must carry the '@' prefix
				' that SQL Server expects. Without it, the generated condition could not reference
				' the parameter.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes '@' from both ends, so @UserID yields the condition "[UserID] =
				' @UserID". Values never enter the SQL text; they travel only through the
				' parameter.
				astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters there is no WHERE clause, and every row of the table is returned.
			If astrConditions.Count > 0 Then
				strSql &= " WHERE " & Join(astrConditions.ToArray, " AND ")
			End If
			strSql &= " ORDER BY " & strOrderBy
			' Put together the command and data adapter
			Using scmDataCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' A 15-second timeout applies to every command in this class. A slower query
				' raises a SqlException, which the catch below wraps.
				scmDataCommand.CommandTimeout = 15
				' A SqlParameter can belong to only one command's collection at a time. Callers
				' should pass new parameter objects on each call rather than reusing ones already
				' given to another command.
				scmDataCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
					' Fill the dataset
					Dim dsDataSet As New clsDsPOP_AdvItemUpdateLayout
					' Fill opens a closed connection and closes it again afterwards. When
					' stTransaction is not Nothing, the connection must be the transaction's own,
					' already open connection.
					sdaDataAdapter.Fill(dsDataSet, "POP_AdvItemUpdateLayout")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' ThreadAbortException is passed through unwrapped, so an abort still looks like an
			' abort to the caller instead of being disguised as a data error.
			Throw
		Catch ex As Exception
			' The caller receives the SQL error text prefixed with class and operation, and the
			' original exception is kept as InnerException.
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function [GetDataSetLike](ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsPOP_AdvItemUpdateLayout
		Try
			' Build the SQL statement
			Dim astrConditions As New List(Of String)
			Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice depends on the runtime type of Value, not on SqlDbType. A parameter
				' whose Value is DBNull or Nothing is therefore compared with '=', not LIKE.
				If TypeOf spParam.Value Is String Then ' Use a LIKE comparison for strings
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else ' Use equals for any other data type
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrConditions.Count > 0 Then
				strSql &= " WHERE " & Join(astrConditions.ToArray, " AND ")
			End If
			' Put together the command and data adapter
			Using scmDataCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmDataCommand.CommandTimeout = 15
				scmDataCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
					' Fill the dataset
					Dim dsDataSet As New clsDsPOP_AdvItemUpdateLayout
					sdaDataAdapter.Fill(dsDataSet, "POP_AdvItemUpdateLayout")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Combines the LIKE/equals conditions of GetDataSetLike with the ORDER BY of GetDataSetSort.
	''' The WHERE clause must come before ORDER BY, which is why the sort text is appended last.
	''' </summary>
	Friend Shared Function [GetDataSetLikeSort](ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsPOP_AdvItemUpdateLayout
		Try
			' Build the SQL statement
			Dim astrConditions As New List(Of String)
			Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then ' Use a LIKE comparison for strings
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else ' Use equals for any other data type
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrConditions.Count > 0 Then
				strSql &= " WHERE " & Join(astrConditions.ToArray, " AND ")
			End If
			' strOrderBy is inserted verbatim after the WHERE clause, if any, just as in
			' GetDataSetSort.
			strSql &= " ORDER BY " & strOrderBy
			' Put together the command and data adapter
			Using scmDataCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmDataCommand.CommandTimeout = 15
				scmDataCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
					' Fill the dataset
					Dim dsDataSet As New clsDsPOP_AdvItemUpdateLayout
					sdaDataAdapter.Fill(dsDataSet, "POP_AdvItemUpdateLayout")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Has no filter, so it returns every row of the table despite taking the same connection and
	''' transaction as the filtered overload.
	''' </summary>
	Friend Shared Function [GetRecord](ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsPOP_AdvItemUpdateLayout
		Try
			' Build the SQL statement
			Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"
			' Put together the command and data adapter
			Using scmDataCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmDataCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
					' Fill the dataset
					Dim dsDataSet As New clsDsPOP_AdvItemUpdateLayout
					sdaDataAdapter.Fill(dsDataSet, "POP_AdvItemUpdateLayout")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetRecord: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Builds the same exact-match query as GetDataSetSort but without ORDER BY. It returns the
	''' whole matching set in a data set, so a caller that wants one row must pick it, and the order
	''' is not defined.
	''' </summary>
	Friend Shared Function [GetRecord](ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsPOP_AdvItemUpdateLayout
		Try
			' Build the SQL statement
			Dim astrConditions As New List(Of String)
			Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If astrConditions.Count > 0 Then
				strSql &= " WHERE " & Join(astrConditions.ToArray, " AND ")
			End If
			' Put together the command and data adapter
			Using scmDataCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmDataCommand.CommandTimeout = 15
				scmDataCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
					' Fill the dataset
					Dim dsDataSet As New clsDsPOP_AdvItemUpdateLayout
					sdaDataAdapter.Fill(dsDataSet, "POP_AdvItemUpdateLayout")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetRecord: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Builds the same query as GetDataSetLike; only the error prefix differs.
	''' </summary>
	Friend Shared Function [GetRecordLike](ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsPOP_AdvItemUpdateLayout
		Try
			' Build the SQL statement
			Dim astrConditions As New List(Of String)
			Dim strSql As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then ' Use a LIKE comparison for strings
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else ' Use equals for any other data type
					astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If astrConditions.Count > 0 Then
				strSql &= " WHERE " & Join(astrConditions.ToArray, " AND ")
			End If
			' Put together the command and data adapter
			Using scmDataCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmDataCommand.CommandTimeout = 15
				scmDataCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scmDataCommand)
					' Fill the dataset
					Dim dsDataSet As New clsDsPOP_AdvItemUpdateLayout
					sdaDataAdapter.Fill(dsDataSet, "POP_AdvItemUpdateLayout")
					Return dsDataSet
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetRecord: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Removes every row in the table, with no WHERE clause. It opens its own connection, so it
	''' cannot take part in a caller's transaction and commits on its own.
	''' </summary>
	Friend Shared Sub [Delete]()
		' Delete All Records
		Try
			Dim strSql As String = "DELETE FROM [POP_AdvItemUpdateLayout]"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				' ExecuteNonQuery, unlike SqlDataAdapter.Fill, does not open the connection, so
				' the connection must be opened first.
				scConnection.Open()
				' Setup the command
				Using scmdDeleteCmd As New SqlCommand(strSql, scConnection)
					scmdDeleteCmd.CommandTimeout = 15
					' Execute the command
					scmdDeleteCmd.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Delete: Error deleting data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Deletes all rows on a connection that the caller has already opened. If that connection has
	''' a pending local transaction, ExecuteNonQuery throws InvalidOperationException; use the
	''' overload that takes the transaction instead.
	''' </summary>
	Friend Shared Sub [Delete](ByVal scConnection As SqlConnection)
		' Delete All Records
		Try
			Dim strDeleteSql As String = "DELETE FROM [POP_AdvItemUpdateLayout]"
			' Setup the command
			Using scmdDeleteCmd As New SqlCommand(strDeleteSql, scConnection)
				scmdDeleteCmd.CommandTimeout = 15
				' Execute the command
				scmdDeleteCmd.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Delete: Error deleting data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Runs the delete inside the caller's transaction, so it is committed or rolled back together
	''' with the caller's other work.
	''' </summary>
	Friend Shared Sub [Delete](ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
		' Delete All Records
		Try
			Dim strDeleteSql As String = "DELETE FROM [POP_AdvItemUpdateLayout]"
			' Setup the command
			Using scmdDeleteCmd As New SqlCommand(strDeleteSql, scConnection, stTransaction)
				scmdDeleteCmd.CommandTimeout = 15
				' Execute the command
				scmdDeleteCmd.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Delete: Error deleting data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Sub

	' Lookup a single data row in the table based on the field values passed in
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtPOP_AdvItemUpdateLayout, ByVal ParamArray aspParams As SqlParameter()) As clsDrPOP_AdvItemUpdateLayout
		' Filters an already loaded typed table in memory, using DataTable.Select expression
		' syntax rather than SQL. Because Select has no parameters, each value is written into the
		' expression as a literal. The result is the first matching row or Nothing. With no
		' parameters, the filter is empty and Select returns all rows, so the table's first row
		' comes back.
		Dim aDataRows As clsDrPOP_AdvItemUpdateLayout()
		' Create the select filter based on the criteria passed in
		Dim astrConditions As New List(Of String)
		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The order of checks matters. Strings are tested before IsNumeric, so "12" stays
				' a quoted string, and Booleans are tested before it because VB's IsNumeric
				' returns True for Boolean. Quotes are doubled, so O'Neil becomes 'O''Neil'. Dates
				' go between # marks using invariant formatting, and numbers use the invariant
				' format, so 2.5 becomes "ID = 2.5" in any culture. Substring(1) drops only the
				' first character.
				If TypeOf spParam.Value Is String Then
					' Replace single quotes with two single quotes
					astrConditions.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					' Can search on boolean as bit fields
					astrConditions.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is Date Then
					' Format the date time value
					astrConditions.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					' Format the numeric value
					astrConditions.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					' DBNull and any other unsupported type end up here. A Value of Nothing makes
					' GetType throw a NullReferenceException first; either way the catch below
					' wraps the error.
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next
			' Now, filter the rows and return them
			aDataRows = CType(dtTable.Select(Join(astrConditions.ToArray, " AND ")), clsDbPOP_AdvItemUpdateLayout.clsDrPOP_AdvItemUpdateLayout())
			' Do we have a row?
			If (aDataRows Is Nothing) OrElse (aDataRows.Length = 0) Then Return Nothing
			' Send back the first matching row
			Return aDataRows(0)

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.LookupDataRowFromTable: Error filtering data in table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Function

	' Lookup a set of data rows in the table based on the field values passed in
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtPOP_AdvItemUpdateLayout, ByVal ParamArray aspParams As SqlParameter()) As clsDtPOP_AdvItemUpdateLayout
		' Uses the same literal filter building as LookupDataRowFromTable, but returns every match
		' in a new table instead of only the first row.
		Dim aDataRows As clsDrPOP_AdvItemUpdateLayout()
		Dim drRow As clsDrPOP_AdvItemUpdateLayout
		Dim dtReturn As clsDtPOP_AdvItemUpdateLayout
		' Create the select filter based on the criteria passed in
		Dim astrConditions As New List(Of String)
		Try
			' A fresh table of the same typed class is created so the result has the same columns,
			' and dtTable itself is left unchanged.
			dtReturn = New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					' Replace single quotes with two single quotes
					astrConditions.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					' Can search on boolean as bit fields
					astrConditions.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is Date Then
					' Format the date time value
					astrConditions.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					' Format the numeric value
					astrConditions.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next
			' Now, filter the rows and return them
			aDataRows = CType(dtTable.Select(Join(astrConditions.ToArray, " AND ")), clsDbPOP_AdvItemUpdateLayout.clsDrPOP_AdvItemUpdateLayout())
			' Do we have rows?
			If (aDataRows IsNot Nothing) Then
				' Add the rows to the table
				For Each drRow In aDataRows
					' ImportRow copies each row's values and RowState, so the result holds copies.
					' Editing the returned rows does not change dtTable, and modified or added
					' rows keep their state.
					dtReturn.ImportRow(drRow)
				Next
			End If
			' Send back a copy of the table with just the requested data rows loaded
			Return dtReturn

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.LookupDataTableFromTable: Error filtering data in table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "Structures"

	Partial Friend Class clsDtPOP_AdvItemUpdateLayout
		Inherits TypedTableBase(Of clsDrPOP_AdvItemUpdateLayout)

#Region "Tables Data Columns"

		''' <summary>
		''' One DataColumn per column in the SELECT lists above, in the same order.
		''' </summary>
		Private m_dcID As DataColumn
		Private m_dcUserID As DataColumn
		Private m_dcLayoutField As DataColumn
		Private m_dcLastUpdated As DataColumn
		Private m_dcDBTimeStamp As DataColumn

#End Region

#Region "Change delegates"

		' Events for each particular row change

#End Region

	End Class

#End Region

End Class
