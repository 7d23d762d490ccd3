' Reads rows of the GlobalRequestlog table through ADO.NET and returns them as a typed DataSet, a
' single typed row, or a typed table. Each method builds one SELECT over the same twelve columns,
' then optionally adds a WHERE clause built from the caller's SqlParameters. Each parameter name,
' minus its '@', is taken as a column name and compared by equality or, in the Like variants, by
' LIKE for string values. An optional caller-supplied ORDER BY text is appended last. The methods
' share no state; the caller owns the connection and any transaction, and every failure except a
' thread abort comes back as an ApplicationException wrapping the original error.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic


Partial Friend NotInheritable Class clsDbGlobalRequestlog

#Region "Methods : Shared : Public : Get"
	''' <summary>
	''' Gets a data into a DataSet
	''' </summary>
	''' <param name="strOrderBy">The "order by" part and optional having part to the query</param>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <param name="aspParams">An array of SqlParameters used to filter the resultset</param>
	''' <returns>clsDsGlobalRequestlog</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog
		' Builds a filtered query and sorts it with caller-supplied text, then fills a new
		' clsDsGlobalRequestlog. Every filter is an exact equality match, and filters are combined
		' with AND.
		Try
			Dim alConditions As List(Of String) = New List(Of String)()
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each cParam As SqlParameter In aspParams
				' This check throws inside the Try, so the generic Catch below wraps it again;
				' callers see the "Error retrieving data" prefix in front of this message.
				If (Not cParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + cParam.ParameterName)
				' Trim removes '@' from both ends of the name, so "@StoreID" produces the
				' condition "[StoreID] = @StoreID". The placeholder keeps the original name, so
				' the value is bound by name rather than pasted into the text.
				alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] = " + cParam.ParameterName)
			Next cParam
			' With no parameters there is no WHERE, and every row is read. With "@StoreID" and
			' "@Register" the clause becomes " WHERE [StoreID] = @StoreID AND [Register] =
			' @Register".
			If (alConditions.Count > 0) Then strSql += " WHERE " + String.Join(" AND ", alConditions.ToArray())
			' strOrderBy is appended verbatim after any WHERE, so it must be valid SQL such as
			' "[LastUpdated] DESC". An empty value leaves a bare ORDER BY, which the server
			' rejects and which reaches the caller as a wrapped SqlException.
			strSql += " ORDER BY " + strOrderBy
			Using scmdSql As New SqlCommand(strSql, scConnection)
				' The timeout is in seconds. A query that runs longer fails with a SqlException,
				' which the Catch below wraps.
				scmdSql.CommandTimeout = 15
				' The caller's parameter objects are attached to this command, so their names must
				' match the placeholders generated in the loop above.
				scmdSql.Parameters.AddRange(aspParams)
				Using sdaSql As New SqlDataAdapter(scmdSql)
					Dim ds As New clsDsGlobalRequestlog()
					' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
					' afterwards; an already open connection is left open. Rows go into the
					' DataSet table named "GlobalRequestlog".
					sdaSql.Fill(ds, "GlobalRequestlog")
					Return ds
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown as is, so that it is not turned into an
			' ApplicationException by the next Catch.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, so server error details survive
			' the wrapping.
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Gets a data into a DataSet
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <param name="aspParams">An array of SqlParameters used to filter the resultset</param>
	''' <returns>clsDsGlobalRequestlog</returns>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog
		' Same as the unsorted filtered read, except that string-valued parameters are matched
		' with LIKE. No ORDER BY is added, so row order is whatever the server returns.
		Try
			Dim alConditions As List(Of String) = New List(Of String)()
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + cParam.ParameterName)
				' Only a value whose runtime type is String selects LIKE. The caller must put any
				' wildcards in the value itself: "@SerialNumber" = "AB%" matches serials starting
				' with "AB", while "AB" without '%' behaves like equality.
				If (TypeOf cParam.Value Is String) Then
					alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] LIKE " + cParam.ParameterName)
				Else
					' Numbers, dates and DBNull.Value all fall here. Under default ANSI null
					' handling, "= @x" with a NULL value matches no rows.
					alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] = " + cParam.ParameterName)
				End If
			Next cParam
			If (alConditions.Count > 0) Then strSql += " WHERE " + String.Join(" AND ", alConditions.ToArray())
			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)
				Using sdaSql As New SqlDataAdapter(scmdSql)
					Dim ds As New clsDsGlobalRequestlog()
					sdaSql.Fill(ds, "GlobalRequestlog")
					Return ds
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Gets a data into a DataSet
	''' </summary>
	''' <param name="strOrderBy">The "order by" part and optional having part to the query</param>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <param name="aspParams">An array of SqlParameters used to filter the resultset</param>
	''' <returns>clsDsGlobalRequestlog</returns>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog
		' Combines the LIKE-for-strings filtering with the verbatim ORDER BY text. This is the
		' most general of the DataSet readers.
		Try
			Dim alConditions As List(Of String) = New List(Of String)()
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + cParam.ParameterName)
				If (TypeOf cParam.Value Is String) Then
					alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] LIKE " + cParam.ParameterName)
				Else
					alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] = " + cParam.ParameterName)
				End If
			Next cParam
			If (alConditions.Count > 0) Then strSql += " WHERE " + String.Join(" AND ", alConditions.ToArray())
			' The sort is appended after the WHERE clause, which is the order SQL requires. Text
			' such as a HAVING clause placed in strOrderBy would land after ORDER BY and fail.
			strSql += " ORDER BY " + strOrderBy
			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)
				Using sdaSql As New SqlDataAdapter(scmdSql)
					Dim ds As New clsDsGlobalRequestlog()
					sdaSql.Fill(ds, "GlobalRequestlog")
					Return ds
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Gets a record into a DataSet
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <returns>clsDsGlobalRequestlog</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection) As clsDsGlobalRequestlog
		' Despite the name, this overload has no filter and returns every row of the table in a
		' new DataSet.
		Try
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				Using sdaSql As New SqlDataAdapter(scmdSql)
					Dim ds As New clsDsGlobalRequestlog()
					sdaSql.Fill(ds, "GlobalRequestlog")
					Return ds
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetRecord: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Gets a record into a DataSet
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <param name="aspParams">An array of SqlParameters used to filter the resultset</param>
	''' <returns>clsDsGlobalRequestlog</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog
		' An exact-match filter with no sort. Nothing limits the result to one row, so a non-key
		' filter, or no parameters at all, can return many rows.
		Try
			Dim alConditions As List(Of String) = New List(Of String)()
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + cParam.ParameterName)
				alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] = " + cParam.ParameterName)
			Next cParam
			If (alConditions.Count > 0) Then strSql += " WHERE " + String.Join(" AND ", alConditions.ToArray())
			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)
				Using sdaSql As New SqlDataAdapter(scmdSql)
					Dim ds As New clsDsGlobalRequestlog()
					sdaSql.Fill(ds, "GlobalRequestlog")
					Return ds
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetRecord: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Gets a record into a DataSet
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <param name="aspParams">An array of SqlParameters used to filter the resultset</param>
	''' <returns>clsDsGlobalRequestlog</returns>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog
		' Like GetRecord with parameters, but string values are compared with LIKE, so a pattern
		' value can return many rows.
		Try
			Dim alConditions As List(Of String) = New List(Of String)()
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + cParam.ParameterName)
				If (TypeOf cParam.Value Is String) Then
					alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] LIKE " + cParam.ParameterName)
				Else
					alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] = " + cParam.ParameterName)
				End If
			Next cParam
			If (alConditions.Count > 0) Then strSql += " WHERE " + String.Join(" AND ", alConditions.ToArray())
			Using scmdSql As New SqlCommand(strSql, scConnection)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)
				Using sdaSql As New SqlDataAdapter(scmdSql)
					Dim ds As New clsDsGlobalRequestlog()
					sdaSql.Fill(ds, "GlobalRequestlog")
					Return ds
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetRecord: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "Methods : Shared : Public : DataRow"
	''' <summary>
	''' Gets the first DataRow object of the table
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <param name="stTransaction">The SqlTransaction to use</param>
	''' <returns>clsDrGlobalRequestlog</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrGlobalRequestlog
		' Runs an unfiltered read on the given connection and transaction and keeps only the first
		' row. It returns Nothing when the table is empty.
		Dim drReturn As clsDrGlobalRequestlog = Nothing
		Try
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			' The transaction is passed to the command because SQL Server commands on a connection
			' with an open local transaction must be enlisted in it. Nothing is the usual value
			' when there is no transaction.
			Using scmdSql As New SqlCommand(strSql, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				Using sdaSql As New SqlDataAdapter(scmdSql)
					Using dtTemp As clsDtGlobalRequestlog = New clsDtGlobalRequestlog
						sdaSql.Fill(dtTemp)
						' With no ORDER BY, which row comes first is not defined by SQL. The cast
						' relies on clsDtGlobalRequestlog creating rows of type
						' clsDrGlobalRequestlog.
						If (dtTemp.Rows.Count > 0) Then drReturn = CType(dtTemp.Rows(0), clsDrGlobalRequestlog)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataRow: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
		' Reached only when no exception escaped, so Nothing here always means "no matching row".
		Return drReturn
	End Function

	''' <summary>
	''' Gets a DataRow object based on the primary key(s)
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <param name="stTransaction">The SqlTransaction to use</param>
	''' <param name="aspParams">An array of SqlParameters used to filter the resultset</param>
	''' <returns>clsDrGlobalRequestlog</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrGlobalRequestlog
		' Filters with equality on each parameter and returns the first row, or Nothing if none
		' matched. When the parameters cover the primary key, this is at most one row.
		Dim drReturn As clsDrGlobalRequestlog = Nothing
		Try
			Dim alConditions As List(Of String) = New List(Of String)()
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + cParam.ParameterName)
				alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] = " + cParam.ParameterName)
			Next cParam
			If (alConditions.Count > 0) Then strSql += " WHERE " + String.Join(" AND ", alConditions.ToArray())
			Using scmdSql As New SqlCommand(strSql, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)
				Using sdaSql As New SqlDataAdapter(scmdSql)
					Using dtTemp As clsDtGlobalRequestlog = New clsDtGlobalRequestlog
						sdaSql.Fill(dtTemp)
						' The returned row still belongs to dtTemp even after the Using block
						' disposes the table object, so callers read its fields through the row
						' itself.
						If (dtTemp.Rows.Count > 0) Then drReturn = CType(dtTemp.Rows(0), clsDrGlobalRequestlog)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataRow: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
		Return drReturn
	End Function

	''' <summary>
	''' Gets a DataRow object based on the primary key(s)
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <param name="stTransaction">The SqlTransaction to use</param>
	''' <param name="aspParams">An array of SqlParameters used to filter the resultset</param>
	''' <returns>clsDrGlobalRequestlog</returns>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrGlobalRequestlog
		' String values use LIKE, so a pattern can match several rows. Only the first row the
		' server returns is kept, and the rest are discarded.
		Dim drReturn As clsDrGlobalRequestlog = Nothing
		Try
			Dim alConditions As List(Of String) = New List(Of String)()
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			For Each cParam As SqlParameter In aspParams
				If (Not cParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + cParam.ParameterName)
				If (TypeOf cParam.Value Is String) Then
					alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] LIKE " + cParam.ParameterName)
				Else
					alConditions.Add("[" + cParam.ParameterName.Trim(New Char(){"@"c}) + "] = " + cParam.ParameterName)
				End If
			Next cParam
			If (alConditions.Count > 0) Then strSql += " WHERE " + String.Join(" AND ", alConditions.ToArray())
			Using scmdSql As New SqlCommand(strSql, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				scmdSql.Parameters.AddRange(aspParams)
				Using sdaSql As New SqlDataAdapter(scmdSql)
					Using dtTemp As clsDtGlobalRequestlog = New clsDtGlobalRequestlog
						sdaSql.Fill(dtTemp)
						' No ORDER BY is used, so when several rows match, which one is returned
						' is unspecified.
						If (dtTemp.Rows.Count > 0) Then drReturn = CType(dtTemp.Rows(0), clsDrGlobalRequestlog)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataRow: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
		Return drReturn
	End Function

#End Region

#Region "Methods : Shared : Public : DataTable"
	''' <summary>
	''' Gets a DataTable object
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <param name="stTransaction">The SqlTransaction to use</param>
	''' <returns>clsDtGlobalRequestlog</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtGlobalRequestlog
		' dtReturn is assigned only inside the Try. Every path that skips the assignment leaves by
		' an exception, so the Return below never sees an unassigned variable.
		Dim dtReturn As clsDtGlobalRequestlog
		Try
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
			Using scmdSql As New SqlCommand(strSql, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				Using sdaSql As New SqlDataAdapter(scmdSql)
					dtReturn = New clsDtGlobalRequestlog
					' The table is filled directly and handed to the caller, who then owns it.
					' Unlike the row readers, there is no Using block here, so the table is not
					' disposed.
					sdaSql.Fill(dtReturn)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Gets a DataTable object
	''' </summary>
	''' <param name="strOrderBy">The "order by" part and optional having part to the query</param>
	''' <param name="scConnection">The SqlConnection to use</param>
	''' <param name="stTransaction">The SqlTransaction to use</param>
	''' <returns>clsDtGlobalRequestlog</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtGlobalRequestlog
		' Reads every row of the table, sorted by the caller's text, inside the given transaction.
		' No filter parameters are accepted.
		Dim dtReturn As clsDtGlobalRequestlog
		Try
			' There is no WHERE clause here, so the ORDER BY text comes straight after the table
			' name. As elsewhere, strOrderBy must be non-empty valid SQL, or the query fails on
			' the server.
			Dim strSql As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]" & " ORDER BY " & strOrderBy
			Using scmdSql As New SqlCommand(strSql, scConnection, stTransaction)
				scmdSql.CommandTimeout = 15
				Using sdaSql As New SqlDataAdapter(scmdSql)
					dtReturn = New clsDtGlobalRequestlog
					sdaSql.Fill(dtReturn)
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
		End Try
		' The returned table is empty, not Nothing, when the underlying table has no rows.
		Return dtReturn
	End Function

#End Region

End Class
