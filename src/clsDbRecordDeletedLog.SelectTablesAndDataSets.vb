Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbRecordDeletedLog

#Region "Database Methods: GetDataTable"

	''' <summary>
	''' Populate a clsDtRecordDeletedLog object with all records from the RecordDeletedLog table in the database, with the specified sort order.
	''' </summary>
	''' <param name="strOrderBy">Comma delimited list of fields to sort by. E.g. "WhenDeleted, ID DESC".</param>
	Friend Shared Function GetDataTableSort ( _
			ByVal strOrderBy As String _
			) _
			As clsDtRecordDeletedLog
		Try
			' ValidateOrderBy runs while the string is built, before the connection opens, so a
			' bad sort term throws without touching the database.
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog] " & _
					"ORDER BY " & ValidateOrderBy(strOrderBy)
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					' A query running past 15 seconds raises a timeout, which reaches the caller
					' as an ApplicationException.
					ocmd.CommandTimeout = 15
					Using oda As New SqlDataAdapter(ocmd)
						GetDataTableSort = New clsDtRecordDeletedLog
						' Fill matches result columns to the typed table's columns by name. A
						' column renamed in the SELECT would be added as an extra column rather
						' than filling the typed one.
						oda.Fill(GetDataTableSort)
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			' A thread abort is passed on as is rather than wrapped below, so callers still see
			' its own type.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataTable: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Populate a clsDtRecordDeletedLog object with records from the RecordDeletedLog table in the database with the specified WHERE filter.
	''' </summary>
	''' <param name="aspParams">Comma delimited list of SqlParameter objects defining the WHERE that filter the records in.</param>
	Friend Shared Function GetDataTable ( _
			ByVal ParamArray aspParams() As SqlParameter _
			) _
			As clsDtRecordDeletedLog
		' Equality filter on any mix of columns, one parameter per column, joined with AND.
		Try
			Dim arWhereParams As New List(Of String)
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog]"
			For Each osp As SqlParameter In aspParams
				' This throw is inside the Try, so the caller receives it wrapped by the handler
				' below, with the retrieval message in front.
				If Not osp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & osp.ParameterName)
				End If
				' The parameter name without its '@' also serves as the column name: "@StoreID"
				' gives "[StoreID] = @StoreID". A name that is not a column of the table fails at
				' the server and comes back as an ApplicationException.
				arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] = " & osp.ParameterName)
			Next
			' With no parameters no WHERE is added and every row is returned. Several parameters
			' are joined with AND, so a row must match all of them.
			If arWhereParams.Count > 0 Then
				strSql &= " WHERE " & Join(arWhereParams.ToArray(), " AND ")
			End If
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					ocmd.CommandTimeout = 15
					' The passed SqlParameter objects join this command's collection and stay
					' attached to it. A parameter can belong to only one collection, so the same
					' instances cannot be passed to a second call.
					ocmd.Parameters.AddRange(aspParams)
					Using oda As New SqlDataAdapter(ocmd)
						GetDataTable = New clsDtRecordDeletedLog
						oda.Fill(GetDataTable)
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataTable: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Populate a clsDtRecordDeletedLog object with records from the RecordDeletedLog table in the database with the specified WHERE and sort filter.
	''' </summary>
	''' <param name="strOrderBy">Comma delimited list of fields to sort by. E.g. "WhenDeleted, ID DESC".</param>
	''' <param name="aspParams">Comma delimited list of SqlParameter objects defining the WHERE that filter the records in.</param>
	Friend Shared Function GetDataTableSort ( _
			ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter _
			) _
			As clsDtRecordDeletedLog
		Try
			Dim arWhereParams As New List(Of String)
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog]"
			For Each osp As SqlParameter In aspParams
				If Not osp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & osp.ParameterName)
				End If
				' Same mapping as GetDataTable: "@RecordID" becomes "[RecordID] = @RecordID", and
				' every condition must hold.
				arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] = " & osp.ParameterName)
			Next
			If arWhereParams.Count > 0 Then
				strSql &= " WHERE " & Join(arWhereParams.ToArray(), " AND ")
			End If
			' ORDER BY must follow the WHERE clause, so the sort is appended only after the filter
			' text is complete.
			strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					ocmd.CommandTimeout = 15
					ocmd.Parameters.AddRange(aspParams)
					Using oda As New SqlDataAdapter(ocmd)
						GetDataTableSort = New clsDtRecordDeletedLog
						oda.Fill(GetDataTableSort)
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataTable: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Populate a clsDtRecordDeletedLog object with records from the RecordDeletedLog table in the database with the specified WHERE filter.
	''' </summary>
	''' <param name="aspParams">Comma delimited list of SqlParameter objects defining the WHERE that filter the records in.</param>
	''' <remarks>Use this overloaded form for SELECT WHERE [Field] LIKE [Value] rather than SELECT WHERE [Field] = [Value].
	''' LIKE is used for string values only; other values are compared with =.</remarks>
	Friend Shared Function GetDataTableLike ( _
			ByVal ParamArray aspParams() As SqlParameter _
			) _
			As clsDtRecordDeletedLog
		' Pattern filter: each string parameter becomes a LIKE test and each other value an "="
		' test.
		Try
			Dim arWhereParams As New List(Of String)
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog]"
			For Each osp As SqlParameter In aspParams
				If Not osp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & osp.ParameterName)
				End If
				' Only a String value is compared with LIKE, so '%', '_' and '[' in it act as
				' pattern characters. A DBNull or Nothing value takes the "=" branch, and in SQL
				' that never matches a NULL column.
				If TypeOf (osp.Value) Is String Then
					arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] LIKE " & osp.ParameterName)
				Else
					arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] = " & osp.ParameterName)
				End If
			Next
			If arWhereParams.Count > 0 Then
				strSql &= " WHERE " & Join(arWhereParams.ToArray(), " AND ")
			End If
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					ocmd.CommandTimeout = 15
					ocmd.Parameters.AddRange(aspParams)
					Using oda As New SqlDataAdapter(ocmd)
						GetDataTableLike = New clsDtRecordDeletedLog
						oda.Fill(GetDataTableLike)
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataTable: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Populate a clsDtRecordDeletedLog object with records from the RecordDeletedLog table in the database with the specified WHERE and sort filter.
	''' </summary>
	''' <param name="strOrderBy">Comma delimited list of fields to sort by. E.g. "WhenDeleted, ID DESC".</param>
	''' <param name="aspParams">Comma delimited list of SqlParameter objects defining the WHERE that filter the records in.</param>
	''' <remarks>Use this overloaded form for SELECT WHERE [Field] LIKE [Value] rather than SELECT WHERE [Field] = [Value].
	''' LIKE is used for string values only; other values are compared with =.</remarks>
	Friend Shared Function GetDataTableLikeSort ( _
			ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter _
			) _
			As clsDtRecordDeletedLog
		Try
			Dim arWhereParams As New List(Of String)
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog]"
			For Each osp As SqlParameter In aspParams
				If Not osp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & osp.ParameterName)
				End If
				' As in GetDataTableLike, strings use LIKE and all other values use "=". Mixing
				' both kinds in one call is allowed, and the conditions are joined with AND.
				If TypeOf (osp.Value) Is String Then
					arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] LIKE " & osp.ParameterName)
				Else
					arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] = " & osp.ParameterName)
				End If
			Next
			If arWhereParams.Count > 0 Then
				strSql &= " WHERE " & Join(arWhereParams.ToArray(), " AND ")
			End If
			' Checked sort list; an empty one leaves "ORDER BY" with nothing after it, which the
			' server rejects.
			strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					ocmd.CommandTimeout = 15
					ocmd.Parameters.AddRange(aspParams)
					Using oda As New SqlDataAdapter(ocmd)
						GetDataTableLikeSort = New clsDtRecordDeletedLog
						oda.Fill(GetDataTableLikeSort)
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataTable: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "Database Methods: GetDataSet"

	''' <summary>
	''' Populate a clsDsRecordDeletedLog object with all records from the RecordDeletedLog table in the database.
	''' </summary>
	Friend Shared Function GetDataSet _
			() _
			As clsDsRecordDeletedLog
		' Without a filter or sort, every row is returned in whatever order the server chooses.
		Try
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog]"
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					ocmd.CommandTimeout = 15
					Using oda As New SqlDataAdapter(ocmd)
						GetDataSet = New clsDsRecordDeletedLog
						' The table name maps the result into the typed dataset's RecordDeletedLog
						' table. Without it, Fill would put the rows in a new table named "Table".
						oda.Fill(GetDataSet, "RecordDeletedLog")
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Populate a clsDsRecordDeletedLog object with all records from the RecordDeletedLog table in the database, with the specified sort order.
	''' </summary>
	''' <param name="strOrderBy">Comma delimited list of fields to sort by. E.g. "WhenDeleted, ID DESC".</param>
	Friend Shared Function GetDataSetSort ( _
			ByVal strOrderBy As String _
			) _
			As clsDsRecordDeletedLog
		Try
			' Same checked sort list as GetDataTableSort; the rows go into the dataset's
			' RecordDeletedLog table.
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog] " & _
					"ORDER BY " & ValidateOrderBy(strOrderBy)
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					ocmd.CommandTimeout = 15
					Using oda As New SqlDataAdapter(ocmd)
						GetDataSetSort = New clsDsRecordDeletedLog
						oda.Fill(GetDataSetSort, "RecordDeletedLog")
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Populate a clsDsRecordDeletedLog object with records from the RecordDeletedLog table in the database with the specified WHERE filter.
	''' </summary>
	''' <param name="aspParams">Comma delimited list of SqlParameter objects defining the WHERE that filter the records in.</param>
	Friend Shared Function GetDataSet ( _
			ByVal ParamArray aspParams() As SqlParameter _
			) _
			As clsDsRecordDeletedLog
		Try
			Dim arWhereParams As New List(Of String)
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog]"
			For Each osp As SqlParameter In aspParams
				If Not osp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & osp.ParameterName)
				End If
				' Equality filter built as in GetDataTable; zero parameters returns every row.
				arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] = " & osp.ParameterName)
			Next
			If arWhereParams.Count > 0 Then
				strSql &= " WHERE " & Join(arWhereParams.ToArray(), " AND ")
			End If
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					ocmd.CommandTimeout = 15
					ocmd.Parameters.AddRange(aspParams)
					Using oda As New SqlDataAdapter(ocmd)
						GetDataSet = New clsDsRecordDeletedLog
						oda.Fill(GetDataSet, "RecordDeletedLog")
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Populate a clsDsRecordDeletedLog object with records from the RecordDeletedLog table in the database with the specified WHERE and sort filter.
	''' </summary>
	''' <param name="strOrderBy">Comma delimited list of fields to sort by. E.g. "WhenDeleted, ID DESC".</param>
	''' <param name="aspParams">Comma delimited list of SqlParameter objects defining the WHERE that filter the records in.</param>
	Friend Shared Function GetDataSetSort ( _
			ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter _
			) _
			As clsDsRecordDeletedLog
		Try
			Dim arWhereParams As New List(Of String)
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog]"
			For Each osp As SqlParameter In aspParams
				If Not osp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & osp.ParameterName)
				End If
				arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] = " & osp.ParameterName)
			Next
			If arWhereParams.Count > 0 Then
				strSql &= " WHERE " & Join(arWhereParams.ToArray(), " AND ")
			End If
			strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					ocmd.CommandTimeout = 15
					ocmd.Parameters.AddRange(aspParams)
					Using oda As New SqlDataAdapter(ocmd)
						GetDataSetSort = New clsDsRecordDeletedLog
						oda.Fill(GetDataSetSort, "RecordDeletedLog")
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Populate a clsDsRecordDeletedLog object with records from the RecordDeletedLog table in the database with the specified WHERE filter.
	''' </summary>
	''' <param name="aspParams">Comma delimited list of SqlParameter objects defining the WHERE that filter the records in.</param>
	''' <remarks>Use this overloaded form for SELECT WHERE [Field] LIKE [Value] rather than SELECT WHERE [Field] = [Value].
	''' LIKE is used for string values only; other values are compared with =.</remarks>
	Friend Shared Function GetDataSetLike ( _
			ByVal ParamArray aspParams() As SqlParameter _
			) _
			As clsDsRecordDeletedLog
		Try
			Dim arWhereParams As New List(Of String)
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog]"
			For Each osp As SqlParameter In aspParams
				If Not osp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & osp.ParameterName)
				End If
				' Strings are matched with LIKE, so a value of "Item%" returns every row whose
				' column starts with "Item".
				If TypeOf (osp.Value) Is String Then
					arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] LIKE " & osp.ParameterName)
				Else
					arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] = " & osp.ParameterName)
				End If
			Next
			If arWhereParams.Count > 0 Then
				strSql &= " WHERE " & Join(arWhereParams.ToArray(), " AND ")
			End If
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					ocmd.CommandTimeout = 15
					ocmd.Parameters.AddRange(aspParams)
					Using oda As New SqlDataAdapter(ocmd)
						GetDataSetLike = New clsDsRecordDeletedLog
						oda.Fill(GetDataSetLike, "RecordDeletedLog")
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Populate a clsDsRecordDeletedLog object with records from the RecordDeletedLog table in the database with the specified WHERE and sort filter.
	''' </summary>
	''' <param name="strOrderBy">Comma delimited list of fields to sort by. E.g. "WhenDeleted, ID DESC".</param>
	''' <param name="aspParams">Comma delimited list of SqlParameter objects defining the WHERE that filter the records in.</param>
	''' <remarks>Use this overloaded form for SELECT WHERE [Field] LIKE [Value] rather than SELECT WHERE [Field] = [Value].
	''' LIKE is used for string values only; other values are compared with =.</remarks>
	Friend Shared Function GetDataSetLikeSort ( _
			ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter _
			) _
			As clsDsRecordDeletedLog
		Try
			Dim arWhereParams As New List(Of String)
			Dim strSql = "SELECT " & _
					"[TableName], " & _
					"[IDFieldName], " & _
					"[RecordID], " & _
					"[WhenDeleted], " & _
					"[StoreID], " & _
					"[DBTimeStamp], " & _
					"[ID] " & _
					"FROM [RecordDeletedLog]"
			For Each osp As SqlParameter In aspParams
				If Not osp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & osp.ParameterName)
				End If
				If TypeOf (osp.Value) Is String Then
					arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] LIKE " & osp.ParameterName)
				Else
					arWhereParams.Add("[" & osp.ParameterName.Trim("@"c) & "] = " & osp.ParameterName)
				End If
			Next
			If arWhereParams.Count > 0 Then
				strSql &= " WHERE " & Join(arWhereParams.ToArray(), " AND ")
			End If
			' Appended after the WHERE clause, as SQL requires.
			strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)
			Using oscn As New SqlConnection(Settings.RmsConnectionString)
				oscn.Open()
				Using ocmd As New SqlCommand(strSql, oscn)
					ocmd.CommandTimeout = 15
					ocmd.Parameters.AddRange(aspParams)
					Using oda As New SqlDataAdapter(ocmd)
						GetDataSetLikeSort = New clsDsRecordDeletedLog
						oda.Fill(GetDataSetLikeSort, "RecordDeletedLog")
					End Using
				End Using
				oscn.Close()
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbRecordDeletedLog.GetDataSet: Error retrieving data from table " & _
			 """RecordDeletedLog"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "Helpers"

	''' <summary>
	''' Checks that a sort list names only columns of the RecordDeletedLog table, each with an optional ASC or DESC.
	''' </summary>
	''' <param name="strOrderBy">Comma delimited list of fields to sort by.</param>
	Private Shared Function ValidateOrderBy ( _
			ByVal strOrderBy As String _
			) _
			As String
		' A null or empty list is returned as is. Every caller appends the result after "ORDER
		' BY", so the sort overloads need at least one term or the server rejects the statement.
		If String.IsNullOrEmpty(strOrderBy) Then
			Return strOrderBy
		End If
		For Each strTerm As String In strOrderBy.Split(","c)
			' The sort text is pasted straight into the SQL, so this pattern is what limits each
			' term to one of the seven selected columns. A term may be in brackets, may end in ASC
			' or DESC, and may use any letter case. For "WhenDeleted, ID DESC" the terms
			' "WhenDeleted" and " ID DESC" both match. A doubled or trailing comma leaves an empty
			' term, which fails, and so does any expression or column not in the list.
			If Not Regex.IsMatch(strTerm, _
					"^\s*\[?(TableName|IDFieldName|RecordID|WhenDeleted|StoreID|DBTimeStamp|ID)\]?(\s+(ASC|DESC))?\s*$", _
					RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort field: " & strTerm)
			End If
		Next
		Return strOrderBy
	End Function

#End Region

End Class
