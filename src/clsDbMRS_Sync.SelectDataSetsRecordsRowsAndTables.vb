Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMRS_Sync

	''' <summary>
	''' Retrieves an updateable set of records from table [MRS_Sync] using supplied search criteria.</summary>
	''' <returns>An updateable typed DataSet containing fields;
	''' <para>[SyncID], [MachineName], [Timestamp], [Operation]</para></returns>
	''' <param name="scConnection">An open SQL Connection.</param>
	''' <param name="aspParams">An array of 0 or more SqlParameters, each defining a parameter name, 
	''' value and SqlDbType. Eg: New SqlParameter("@fieldName", value), value must be assignable to SqlDbType.</param>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync

		Try
			Dim dsT As clsDsMRS_Sync
			' Holds one condition per parameter, in parameter order.
			Dim lstWhere As New List(Of String)
			Dim strSql As String = ("SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]")
			Dim spT As SqlParameter

			For Each spT In aspParams
				' The column name is taken from the parameter name, so "@MachineName" yields
				' "[MachineName] = @MachineName". Trim removes '@' from both ends of the name.
				If Not spT.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spT.ParameterName)
				End If
				lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] = " & spT.ParameterName)
			Next
			' With no parameters there is no WHERE clause and every row in the table is read.
			' Several parameters are combined with AND, so a row must satisfy all of them.
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' SafeOrderBy throws before any command is created if the sort text names anything
			' other than a table column.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)
			Using cmdT As New SqlCommand(strSql, scConnection)
				' Fifteen seconds, half the SqlCommand default of thirty.
				cmdT.CommandTimeout = 15
				' The caller's SqlParameter objects join this command's collection. The same
				' instances cannot then be added to another command's collection without first
				' being removed from this one.
				cmdT.Parameters.AddRange(aspParams)
				Using daT As New SqlDataAdapter(cmdT)
					dsT = New clsDsMRS_Sync
					' The table name must match the typed table in clsDsMRS_Sync. For a name it
					' cannot find, Fill adds a new untyped table and leaves the typed one empty.
					daT.Fill(dsT, "MRS_Sync")
				End Using
			End Using

			Return dsT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Every other failure is wrapped with the table name, and the original exception is
			' kept as the inner exception.
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves an updateable set of records from table [MRS_Sync] using supplied search criteria. A string field will be searched using the SQL Like Operator.</summary>
	''' <returns>An updateable typed DataSet containing fields;
	''' <para>[SyncID], [MachineName], [Timestamp], [Operation]</para></returns>
	''' <param name="scConnection">An open SQL Connection.</param>
	''' <param name="aspParams">An array of 0 or more SqlParameters, each defining a parameter name, 
	''' value and SqlDbType. Eg: New SqlParameter("@fieldName", value), value must be assignable to SqlDbType.</param>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync

		Try
			Dim dsT As clsDsMRS_Sync
			' Holds one condition per parameter, in parameter order.
			Dim lstWhere As New List(Of String)
			Dim strSql As String = ("SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]")
			Dim spT As SqlParameter

			For Each spT In aspParams
				If Not spT.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spT.ParameterName)
				End If

				' Only a String value selects LIKE, and any wildcard such as % must be in the
				' value itself. A string without wildcards matches the whole field. Other values,
				' including DBNull, use equality.
				If TypeOf (spT.Value) Is String Then
					lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] LIKE " & spT.ParameterName)
				Else
					lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] = " & spT.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdT As New SqlCommand(strSql, scConnection)
				cmdT.CommandTimeout = 15
				cmdT.Parameters.AddRange(aspParams)
				Using daT As New SqlDataAdapter(cmdT)
					dsT = New clsDsMRS_Sync
					daT.Fill(dsT, "MRS_Sync")
				End Using
			End Using

			Return dsT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves an updateable set of records from table [MRS_Sync] using supplied search criteria. A string field will be searched using the SQL Like Operator.</summary>
	''' <returns>An updateable typed DataSet containing fields;
	''' <para>[SyncID], [MachineName], [Timestamp], [Operation]</para></returns>
	''' <param name="scConnection">An open SQL Connection.</param>
	''' <param name="aspParams">An array of 0 or more SqlParameters, each defining a parameter name, 
	''' value and SqlDbType. Eg: New SqlParameter("@fieldName", value), value must be assignable to SqlDbType.</param>
	Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync

		Try
			Dim dsT As clsDsMRS_Sync
			Dim lstWhere As New List(Of String)
			Dim strSql As String = ("SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]")
			Dim spT As SqlParameter

			For Each spT In aspParams
				If Not spT.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spT.ParameterName)
				End If

				' Only a String value is compared with LIKE, and it must carry its own wildcards.
				' All other values use equality.
				If TypeOf (spT.Value) Is String Then
					lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] LIKE " & spT.ParameterName)
				Else
					lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] = " & spT.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The sort is appended after the WHERE clause. SafeOrderBy throws before any command
			' is created if the text names anything other than a table column.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)
			Using cmdT As New SqlCommand(strSql, scConnection)
				cmdT.CommandTimeout = 15
				cmdT.Parameters.AddRange(aspParams)
				Using daT As New SqlDataAdapter(cmdT)
					dsT = New clsDsMRS_Sync
					daT.Fill(dsT, "MRS_Sync")
				End Using
			End Using

			Return dsT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves an updateable set of records from table [MRS_Sync] with the supplied Primary Key value(s).</summary>
	''' <returns>An updateable typed DataSet containing fields;
	''' <para>[SyncID], [MachineName], [Timestamp], [Operation]</para></returns>
	''' <param name="scConnection">An open SQL Connection.</param>
	''' <param name="intSyncID">Primary Key value.</param>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intSyncID As Integer) As clsDsMRS_Sync

		' The key is sent as a parameter, never appended to the SQL text.
		Try
			Dim dsT As clsDsMRS_Sync
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID"

			Using cmdT As New SqlCommand(strSql, scConnection)
				cmdT.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer, giving an int parameter.
				cmdT.Parameters.AddWithValue("@SyncID", intSyncID)
				Using daT As New SqlDataAdapter(cmdT)
					dsT = New clsDsMRS_Sync
					daT.Fill(dsT, "MRS_Sync")
				End Using
			End Using

			Return dsT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves an updateable set of records from table [MRS_Sync] with the supplied Primary Key value(s).</summary>
	''' <returns>An updateable typed DataSet containing fields;
	''' <para>[SyncID], [MachineName], [Timestamp], [Operation]</para></returns>
	''' <param name="intSyncID">Primary Key value.</param>
	''' <param name="strOrderBy">A string to define the sort order</param>
	''' <param name="scConnection">An open SQL Connection.</param>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intSyncID As Integer) As clsDsMRS_Sync

		Try
			Dim dsT As clsDsMRS_Sync
			' The sort text is checked before the command is built. An ORDER BY on one key value
			' only has effect when several rows carry that SyncID.
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID ORDER BY " & SafeOrderBy(strOrderBy)

			Using cmdT As New SqlCommand(strSql, scConnection)
				cmdT.CommandTimeout = 15
				cmdT.Parameters.AddWithValue("@SyncID", intSyncID)
				Using daT As New SqlDataAdapter(cmdT)
					dsT = New clsDsMRS_Sync
					daT.Fill(dsT, "MRS_Sync")
				End Using
			End Using

			Return dsT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves an updateable record from table [MRS_Sync] with the supplied Primary Key value(s).</summary>
	''' <returns>An updateable typed DataSet containing fields;
	''' <para>[SyncID], [MachineName], [Timestamp], [Operation]</para></returns>
	''' <param name="scConnection">An open SQL Connection.</param>
	''' <param name="intSyncID">Primary Key value.</param>
	Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intSyncID As Integer) As clsDsMRS_Sync

		' The key is sent as a parameter. Every row with this SyncID is filled into the data set.
		Try
			Dim dsT As clsDsMRS_Sync
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID"

			Using cmdT As New SqlCommand(strSql, scConnection)
				cmdT.CommandTimeout = 15
				cmdT.Parameters.AddWithValue("@SyncID", intSyncID)
				Using daT As New SqlDataAdapter(cmdT)
					dsT = New clsDsMRS_Sync
					daT.Fill(dsT, "MRS_Sync")
				End Using
			End Using

			Return dsT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetRecord: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves an updateable record from table [MRS_Sync] using the supplied search criteria.</summary>
	''' <returns>An updateable typed DataSet containing fields;
	''' <para>[SyncID], [MachineName], [Timestamp], [Operation]</para></returns>
	''' <param name="scConnection">An open SQL Connection.</param>
	''' <param name="aspParams">An array of 0 or more SqlParameters, each defining a parameter name, 
	''' value and SqlDbType. Eg: New SqlParameter("@fieldName", value), value must be assignable to SqlDbType.</param>
	Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync

		Try
			Dim dsT As clsDsMRS_Sync
			Dim lstWhere As New List(Of String)
			Dim strSql As String = ("SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]")
			Dim spT As SqlParameter

			For Each spT In aspParams
				If Not spT.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spT.ParameterName)
				End If
				lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] = " & spT.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' No row limit is applied. Every matching row is filled, so a search that hits several
			' rows returns them all in the data set.
			Using cmdT As New SqlCommand(strSql, scConnection)
				cmdT.CommandTimeout = 15
				cmdT.Parameters.AddRange(aspParams)
				Using daT As New SqlDataAdapter(cmdT)
					dsT = New clsDsMRS_Sync
					daT.Fill(dsT, "MRS_Sync")
				End Using
			End Using

			Return dsT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetRecord: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieves an updateable record from table [MRS_Sync] using the supplied search criteria. A string field will be searched using the SQL Like Operator.</summary>
	''' <returns>An updateable typed DataSet containing fields;
	''' <para>[SyncID], [MachineName], [Timestamp], [Operation]</para></returns>
	''' <param name="scConnection">An open SQL Connection.</param>
	''' <param name="aspParams">An array of 0 or more SqlParameters, each defining a parameter name, 
	''' value and SqlDbType. Eg: New SqlParameter("@fieldName", value), value must be assignable to SqlDbType.</param>
	Friend Overloads Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Sync

		Try
			Dim dsT As clsDsMRS_Sync
			Dim lstWhere As New List(Of String)
			Dim strSql As String = ("SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]")
			Dim spT As SqlParameter

			For Each spT In aspParams
				If Not spT.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spT.ParameterName)
				End If

				' Only a String value is compared with LIKE, and it must carry its own wildcards.
				' All other values use equality.
				If TypeOf (spT.Value) Is String Then
					lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] LIKE " & spT.ParameterName)
				Else
					lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] = " & spT.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' No row limit is applied. Every matching row is filled, so a search that hits several
			' rows returns them all in the data set.
			Using cmdT As New SqlCommand(strSql, scConnection)
				cmdT.CommandTimeout = 15
				cmdT.Parameters.AddRange(aspParams)
				Using daT As New SqlDataAdapter(cmdT)
					dsT = New clsDsMRS_Sync
					daT.Fill(dsT, "MRS_Sync")
				End Using
			End Using

			Return dsT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetRecord: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns the first record read from table [MRS_Sync]. May return Nothing.</summary>
	''' <param name="scConnection">An open SQL Connection.</param>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrMRS_Sync

		GetDataRow = Nothing
		Try
			Dim drT As clsDrMRS_Sync = Nothing
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			' If the connection has a pending local transaction, stTransaction must be that
			' transaction or the command fails when run. Nothing suits a connection with none.
			Using cmdT As New SqlCommand(strSql, scConnection, stTransaction)
				cmdT.CommandTimeout = 15
				Using daT As New SqlDataAdapter(cmdT)
					Using dtT As New clsDtMRS_Sync
						daT.Fill(dtT)
						' With no ORDER BY, which row comes first is up to the server. The whole
						' table is read to keep one row. An empty table leaves drT as Nothing.
						If dtT.Rows.Count > 0 Then
							drT = CType(dtT.Rows(0), clsDrMRS_Sync)
						End If
					End Using
				End Using
			End Using

			Return drT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns the first record read from table [MRS_Sync] using the supplied search criteria. May return Nothing.</summary>
	''' <param name="scConnection">An open SQL Connection.</param>
	''' <param name="aspParams">An array of 0 or more SqlParameters, each defining a parameter name, 
	''' value and SqlDbType. Eg: New SqlParameter("@fieldName", value), value must be assignable to SqlDbType.</param>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrMRS_Sync

		GetDataRow = Nothing
		Try
			Dim drT As clsDrMRS_Sync = Nothing
			Dim lstWhere As New List(Of String)
			Dim strSql As String = ("SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]")
			Dim spT As SqlParameter

			For Each spT In aspParams
				If Not spT.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spT.ParameterName)
				End If
				lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] = " & spT.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdT As New SqlCommand(strSql, scConnection, stTransaction)
				cmdT.CommandTimeout = 15
				cmdT.Parameters.AddRange(aspParams)
				Using daT As New SqlDataAdapter(cmdT)
					Using dtT As New clsDtMRS_Sync
						daT.Fill(dtT)
						' Without an ORDER BY, the first of several matching rows is not fixed.
						' With no match, drT stays Nothing.
						If dtT.Rows.Count > 0 Then
							drT = CType(dtT.Rows(0), clsDrMRS_Sync)
						End If
					End Using
				End Using
			End Using

			Return drT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns the first record read from table [MRS_Sync] using the supplied search criteria. A string field will be searched using the SQL Like Operator. May return Nothing.</summary>
	''' <param name="scConnection">An open SQL Connection.</param>
	''' <param name="aspParams">An array of 0 or more SqlParameters, each defining a parameter name, 
	''' value and SqlDbType. Eg: New SqlParameter("@fieldName", value), value must be assignable to SqlDbType.</param>
	Friend Overloads Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrMRS_Sync

		GetDataRowLike = Nothing
		Try
			Dim drT As clsDrMRS_Sync = Nothing
			Dim lstWhere As New List(Of String)
			Dim strSql As String = ("SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]")
			Dim spT As SqlParameter

			For Each spT In aspParams
				If Not spT.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spT.ParameterName)
				End If

				' Only a String value is compared with LIKE, and it must carry its own wildcards.
				' All other values use equality.
				If TypeOf (spT.Value) Is String Then
					lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] LIKE " & spT.ParameterName)
				Else
					lstWhere.Add("[" & spT.ParameterName.Trim("@"c) & "] = " & spT.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdT As New SqlCommand(strSql, scConnection, stTransaction)
				cmdT.CommandTimeout = 15
				cmdT.Parameters.AddRange(aspParams)
				Using daT As New SqlDataAdapter(cmdT)
					Using dtT As New clsDtMRS_Sync
						daT.Fill(dtT)
						' Without an ORDER BY, the first of several matching rows is not fixed.
						' With no match, drT stays Nothing.
						If dtT.Rows.Count > 0 Then
							drT = CType(dtT.Rows(0), clsDrMRS_Sync)
						End If
					End Using
				End Using
			End Using

			Return drT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns the first record read from table [MRS_Sync] with the supplied Primary Key value(s). May return Nothing.</summary>
	''' <param name="scConnection">An open SQL Connection.</param>
	''' <param name="intSyncID">Primary Key value.</param>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intSyncID As Integer) As clsDrMRS_Sync

		GetDataRow = Nothing
		Try
			Dim drT As clsDrMRS_Sync = Nothing
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID"

			Using cmdT As New SqlCommand(strSql, scConnection, stTransaction)
				cmdT.CommandTimeout = 15
				cmdT.Parameters.AddWithValue("@SyncID", intSyncID)
				Using daT As New SqlDataAdapter(cmdT)
					Using dtT As New clsDtMRS_Sync
						daT.Fill(dtT)
						' Nothing is returned when no row has this SyncID.
						If dtT.Rows.Count > 0 Then
							drT = CType(dtT.Rows(0), clsDrMRS_Sync)
						End If
					End Using
				End Using
			End Using

			Return drT
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns an updateable typed DataTable containing all records in table [MRS_Sync].</summary>
	''' <param name="scConnection">An open SQL Connection.</param>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtMRS_Sync

		Try
			Dim strSql As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			Using cmdT As New SqlCommand(strSql, scConnection, stTransaction)
				cmdT.CommandTimeout = 15
				Using daT As New SqlDataAdapter(cmdT)
					' This table is not in a Using block because it is returned, so the caller
					' owns and disposes it.
					Dim dtT As New clsDtMRS_Sync
					daT.Fill(dtT)
					Return dtT
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Checks that a sort order names only columns of table [MRS_Sync], each optionally followed by ASC or DESC.</summary>
	Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String

		' Only these four names may appear in an ORDER BY, because the sort text is appended to
		' the SQL as written rather than sent as a parameter. Matching ignores case.
		Dim astrColumns() As String = {"SyncID", "MachineName", "Timestamp", "Operation"}

		' Nothing is not checked and comes back as the key column, so the ORDER BY stays valid.
		If strOrderBy Is Nothing Then
			Return "[SyncID]"
		End If
		' Each comma-separated item must be one column with an optional ASC or DESC. For example,
		' "[Timestamp] desc, SyncID" passes. "Timestamp DESC, " fails because its empty last item
		' has no words, and "Timestamp + 0" fails because it has three words.
		For Each strItem As String In strOrderBy.Split(","c)
			Dim astrWords() As String = strItem.Trim.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
			Dim blnOk As Boolean = astrWords.Length >= 1 AndAlso astrWords.Length <= 2
			If blnOk Then
				Dim strColumn As String = astrWords(0)
				' Brackets are removed only when something lies between them, so "[]" stays as
				' written and matches no column.
				If strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") AndAlso strColumn.Length > 2 Then
					strColumn = strColumn.Substring(1, strColumn.Length - 2)
				End If
				blnOk = astrColumns.Any(Function(strName) String.Equals(strName, strColumn, StringComparison.OrdinalIgnoreCase))
			End If
			If blnOk AndAlso astrWords.Length = 2 Then
				blnOk = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
			End If
			If Not blnOk Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		Next
		' The caller's text is returned unchanged, not rebuilt from the checked words, so its
		' spacing and case reach the SQL as given.
		Return strOrderBy

	End Function

End Class
