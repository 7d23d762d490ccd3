' Reads rows of the NORLELIA_BudgetPeriod table into the typed data set, data table and data row
' classes. Each method builds the same six-column SELECT, adds an optional WHERE clause built from
' the names and values of the SqlParameter objects it is given, then fills a new typed container
' with a SqlDataAdapter. The "Like" variants compare string values with LIKE and all other values
' with "=", while the plain variants always use "=". Every method except GetRecordLike runs inside
' the caller's transaction. Every method applies the same 15-second timeout and the same error
' wrapping.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_BudgetPeriod
#Region " SELECT Methods "

	''' <summary>
	''' Returns a new typed data set holding every row that matches all of the given parameters,
	''' with no transaction attached. Each parameter name, minus its '@', is used as the column
	''' name, so a parameter only filters correctly when it is named after a real column.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod
		Try
			Dim aLikePhrases As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
			For Each oParam As SqlParameter In aspParams
				' The parameter name is used both as the placeholder and, without the '@', as the
				' column name. A name without the prefix would give a placeholder that SQL Server
				' cannot bind, so it is rejected before any SQL is sent.
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If
				' Only String values get LIKE, so the caller supplies any % or _ wildcards inside
				' the value. For example, @EFTType = "A%" matches every EFTType starting with A.
				' Values of any other type, DBNull included, fall to "=", and "=" against NULL
				' matches no rows in SQL.
				If TypeOf oParam.Value Is String Then
					' Trim("@"c) strips '@' from both ends of the name, so "@BudgetPeriod" becomes
					' the bracketed column [BudgetPeriod].
					aLikePhrases.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
				Else
					aLikePhrases.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
				End If
			Next
			' Conditions are joined with AND, so a row must satisfy every parameter. For example,
			' @EFTType = "X%" and @BGID = 7 give "WHERE [EFTType] LIKE @EFTType AND [BGID] =
			' @BGID". An empty parameter list leaves out WHERE entirely and returns the whole
			' table.
			If aLikePhrases.Count > 0 Then sSQL &= " WHERE " & Join(aLikePhrases.ToArray, " AND ")
			Using oCommand As New SqlClient.SqlCommand(sSQL, scConnection)
				' The timeout is in seconds. A query running longer raises a SqlException, which
				' the catch below wraps.
				oCommand.CommandTimeout = 15
				oCommand.Parameters.AddRange(aspParams)
				' Fill opens the connection itself if it is closed and closes it again afterwards.
				' An already open connection is left open.
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Dim dsRecord As New clsDsNORLELIA_BudgetPeriod
					' Rows go into the data set table named "NORLELIA_BudgetPeriod". A different
					' name here would not land in that table.
					oAdapter.Fill(dsRecord, "NORLELIA_BudgetPeriod")
					Return dsRecord
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so they are not turned into an
			' ApplicationException by the general catch below.
			Throw
		Catch ex As Exception
			' Every other failure, including the missing-'@' check above, is rethrown as
			' ApplicationException with the table name added to the message. The original
			' exception is kept as InnerException.
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetRecord: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetDataRow Methods "

	''' <summary>
	''' Returns the first row of the whole table, or Nothing when the table is empty. There is no
	''' ORDER BY, so which row comes first is up to SQL Server and is not fixed between calls.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrNORLELIA_BudgetPeriod
		Dim drData As clsDrNORLELIA_BudgetPeriod = Nothing
		Try
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
			' The transaction argument lets the read join work already open on the connection. It
			' can be Nothing when no transaction is pending.
			Using oCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
				oCommand.CommandTimeout = 15
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Using dtData As New clsDtNORLELIA_BudgetPeriod
						oAdapter.Fill(dtData)
						' Only row 0 is kept. Any further rows that were fetched are discarded.
						If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
					End Using
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataRow: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
		' Returning after the Try means an empty result gives Nothing rather than an exception, so
		' callers must check for Nothing.
		Return drData
	End Function

	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_BudgetPeriod
		Dim drData As clsDrNORLELIA_BudgetPeriod = Nothing
		Try
			Dim aWhereConditions As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
			For Each oParam As SqlParameter In aspParams
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If
				' Always an exact match, even for strings. For example, @BudgetPeriod = "Q1"
				' becomes "[BudgetPeriod] = @BudgetPeriod" and matches only that exact text.
				aWhereConditions.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
			Next
			If aWhereConditions.Count > 0 Then sSQL &= " WHERE " & Join(aWhereConditions.ToArray, " AND ")
			Using oCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
				oCommand.CommandTimeout = 15
				oCommand.Parameters.AddRange(aspParams)
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Using dtData As New clsDtNORLELIA_BudgetPeriod
						oAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
					End Using
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataRow: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
		Return drData
	End Function

	''' <summary>
	''' Same as the parameter form of GetDataRow, except that string values are matched with LIKE.
	''' Several rows may therefore match, and only the first one, in an order the server chooses, is
	''' returned.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_BudgetPeriod
		Dim drData As clsDrNORLELIA_BudgetPeriod = Nothing
		Try
			Dim aLikePhrases As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
			For Each oParam As SqlParameter In aspParams
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If
				If TypeOf oParam.Value Is String Then
					aLikePhrases.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
				Else
					aLikePhrases.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
				End If
			Next
			If aLikePhrases.Count > 0 Then sSQL &= " WHERE " & Join(aLikePhrases.ToArray, " AND ")
			Using oCommand As New SqlCommand(sSQL, scConnection, stTransaction)
				oCommand.CommandTimeout = 15
				oCommand.Parameters.AddRange(aspParams)
				Using oAdapter As New SqlDataAdapter(oCommand)
					Using dtData As New clsDtNORLELIA_BudgetPeriod
						oAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
					End Using
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataRow: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
		Return drData
	End Function

#End Region

#Region " GetDataTable Methods "

#If False Then
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		For Each sItem As String In Split(strOrderBy, ",")
			If Not Regex.IsMatch(sItem.Trim, "^\[?[A-Za-z_][A-Za-z0-9_]*\]?(\s+(ASC|DESC))?$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
		Next
		Return strOrderBy
	End Function
#End If

	''' <summary>
	''' Returns every row of the table in a new typed data table, which the caller owns. An empty
	''' table is returned when there are no rows.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtNORLELIA_BudgetPeriod
		Try
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
			Using oCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
				oCommand.CommandTimeout = 15
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Dim dtData As New clsDtNORLELIA_BudgetPeriod
					oAdapter.Fill(dtData)
					Return dtData
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns every row sorted by strOrderBy. That text is put straight into the SQL after passing
	''' through CheckOrderBy, not bound as a parameter.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtNORLELIA_BudgetPeriod
		Try
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod] ORDER BY " & CheckOrderBy(strOrderBy)
			Using oCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
				oCommand.CommandTimeout = 15
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Dim dtData As New clsDtNORLELIA_BudgetPeriod
					oAdapter.Fill(dtData)
					Return dtData
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns all rows whose columns equal every parameter value. With no parameters it returns
	''' the whole table, the same result as the two-argument overload.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_BudgetPeriod
		Try
			Dim aWhereConditions As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
			For Each oParam As SqlParameter In aspParams
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If
				' The same parameter objects are added to the command below. Each placeholder
				' written here therefore has a matching bound value.
				aWhereConditions.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
			Next
			If aWhereConditions.Count > 0 Then sSQL &= " WHERE " & Join(aWhereConditions.ToArray, " AND ")
			Using oCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
				oCommand.CommandTimeout = 15
				oCommand.Parameters.AddRange(aspParams)
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Dim dtData As New clsDtNORLELIA_BudgetPeriod
					oAdapter.Fill(dtData)
					Return dtData
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Exact-match filtering combined with sorting. WHERE must be appended before ORDER BY, because
	''' SQL Server rejects the clauses in the other order.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_BudgetPeriod
		Try
			Dim aWhereConditions As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
			For Each oParam As SqlParameter In aspParams
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If
				aWhereConditions.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
			Next
			If aWhereConditions.Count > 0 Then sSQL &= " WHERE " & Join(aWhereConditions.ToArray, " AND ")
			' Appended after the WHERE block whether or not any conditions were added. This keeps
			' the clause order valid for an empty parameter list too.
			sSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using oCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
				oCommand.CommandTimeout = 15
				oCommand.Parameters.AddRange(aspParams)
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Dim dtData As New clsDtNORLELIA_BudgetPeriod
					oAdapter.Fill(dtData)
					Return dtData
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_BudgetPeriod
		Try
			Dim aLikePhrases As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
			For Each oParam As SqlParameter In aspParams
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If
				' The test is on the runtime type of Value, not on the parameter's SqlDbType. A
				' string column given a non-String value is therefore compared with "=".
				If TypeOf oParam.Value Is String Then
					aLikePhrases.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
				Else
					aLikePhrases.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
				End If
			Next
			If aLikePhrases.Count > 0 Then sSQL &= " WHERE " & Join(aLikePhrases.ToArray, " AND ")
			Using oCommand As New SqlCommand(sSQL, scConnection, stTransaction)
				oCommand.CommandTimeout = 15
				oCommand.Parameters.AddRange(aspParams)
				Using oAdapter As New SqlDataAdapter(oCommand)
					Dim dtData As New clsDtNORLELIA_BudgetPeriod
					oAdapter.Fill(dtData)
					Return dtData
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Combines the LIKE/= filter of GetDataTableLike with the ORDER BY handling of
	''' GetDataTableSort. The sort text is added only after the WHERE clause is complete.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_BudgetPeriod
		Try
			Dim aLikePhrases As New List(Of String)
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
			For Each oParam As SqlParameter In aspParams
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If
				If TypeOf oParam.Value Is String Then
					aLikePhrases.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
				Else
					aLikePhrases.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
				End If
			Next
			If aLikePhrases.Count > 0 Then sSQL &= " WHERE " & Join(aLikePhrases.ToArray, " AND ")
			' Added unconditionally, so the sort applies even when no filter parameters are
			' passed.
			sSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using oCommand As New SqlCommand(sSQL, scConnection, stTransaction)
				oCommand.CommandTimeout = 15
				oCommand.Parameters.AddRange(aspParams)
				Using oAdapter As New SqlDataAdapter(oCommand)
					Dim dtData As New clsDtNORLELIA_BudgetPeriod
					oAdapter.Fill(dtData)
					Return dtData
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetDataSet Methods "

	''' <summary>
	''' Returns every row of the table inside a new typed data set, with no filtering. It is the
	''' transaction-aware counterpart of calling GetRecordLike with no parameters.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_BudgetPeriod
		Try
			Dim sSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
			Using oCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
				oCommand.CommandTimeout = 15
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Dim dsData As New clsDsNORLELIA_BudgetPeriod
					' With no WHERE clause the data set table receives all rows. An empty source
					' table still yields a data set whose table exists but has no rows.
					oAdapter.Fill(dsData, "NORLELIA_BudgetPeriod")
					Return dsData
				End Using
			End Using
		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
		End Try
	End Function

#End Region

End Class
