' Reads rows of the Receipt table inside a caller-supplied connection and transaction, and returns
' them as a clsDtReceipt table or as a clsDsReceipt set filled under the table name "Receipt".
' Each overload selects the same fourteen columns and differs only in filtering: none, a single
' ID, or a list of SqlParameters turned into an AND-joined WHERE clause. Some overloads also
' append a caller-supplied ORDER BY text. Every method uses a 15-second command timeout. Failures
' are rethrown as ApplicationException with the original exception kept as the inner one.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Partial Friend NotInheritable Class clsDbReceipt

	''' <summary>
	''' Filters by the given parameters and orders by strOrderBy. Each parameter name doubles as a
	''' column name. String values are compared with LIKE, so any wildcards the caller puts in the
	''' value take effect. Values of any other type are compared with =.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	 ) As clsDtReceipt

		' Holds one condition per parameter, in the order the parameters were passed. The
		' conditions are joined later with AND.
		Dim lstConds As New List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

		Try
			For Each spParam In aspParams
				' Names are checked before any SQL is sent. A bad name therefore fails the whole
				' call without touching the database, and the catch below wraps this exception
				' too.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' Trim removes '@' from both ends of the name to get the column. For example,
					' "@Title" with the value "Gift%" becomes "[Title] LIKE @Title".
					lstConds.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
				Else
					' A value that is not a String goes here, so "@StoreID" with the value 3
					' becomes "[StoreID] = @StoreID".
					lstConds.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters, no WHERE is added and every row of the table is returned in the
			' requested order.
			If lstConds.Count > 0 Then
				strSql &= " WHERE " & Join(lstConds.ToArray, " AND ")
			End If

			' strOrderBy is appended as written. It must be valid ORDER BY text, such as "[Title]
			' DESC". An empty value leaves a bare ORDER BY, which the server rejects.
			strSql &= " ORDER BY " & strOrderBy

			' The transaction must be the one pending on scConnection, if there is one. ADO.NET
			' refuses to run a command on a connection with an open local transaction unless the
			' command carries that transaction.
			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached to this command. ADO.NET does
				' not allow a parameter to sit in two parameter collections at once.
				scmCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetDataTableLikeSort = New clsDtReceipt
					' Fill appends the rows it reads to the new table. When nothing matches, an
					' empty table is returned rather than Nothing.
					sdaAdapter.Fill(GetDataTableLikeSort)
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' ThreadAbortException is rethrown unchanged so it is not wrapped by the general
			' handler below.
			Throw
		Catch ex As Exception
			' The message and the inner exception keep the underlying SQL or ADO.NET error, so
			' callers can still inspect it.
			Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Returns the rows whose ID equals intID as a table. The result is empty when no row has that
	''' ID.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Int32 _
	) _
	 As clsDtReceipt

		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] WHERE [ID] = @ID"

		Try

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Int32 argument. The ID value never
				' becomes part of the SQL text.
				scmCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetDataTable = New clsDtReceipt
					sdaAdapter.Fill(GetDataTable)
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Same ID filter as GetDataTable, with strOrderBy appended after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Int32 _
	) _
	 As clsDtReceipt

		' The ORDER BY text is built into the statement when the string is declared, so an invalid
		' strOrderBy only fails when the adapter runs the command inside the Try.
		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] WHERE [ID] = @ID ORDER BY " & strOrderBy

		Try

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				scmCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetDataTableSort = New clsDtReceipt
					sdaAdapter.Fill(GetDataTableSort)
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Loads the whole table with no filter and no ordering into a new clsDsReceipt.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction _
	) _
	 As clsDsReceipt

		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

		Try

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetDataSet = New clsDsReceipt
					' Passing "Receipt" to Fill makes the adapter put the rows into the set's
					' table of that name, creating the table if the set lacks one.
					sdaAdapter.Fill(GetDataSet, "Receipt")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Loads the whole table into a clsDsReceipt, ordered by the caller's strOrderBy text.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction _
	) _
	 As clsDsReceipt

		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] ORDER BY " & strOrderBy

		Try

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetDataSetSort = New clsDsReceipt
					sdaAdapter.Fill(GetDataSetSort, "Receipt")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Unlike the Like overloads, this one compares every parameter with = whatever its type. A
	''' string value containing % is therefore matched literally.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	) _
	 As clsDsReceipt

		Dim lstConds As New List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

		Try
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' "@StoreID" becomes "[StoreID] = @StoreID". Two parameters give, for example,
				' "WHERE [StoreID] = @StoreID AND [Title] = @Title".
				lstConds.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
			Next
			If lstConds.Count > 0 Then
				strSql &= " WHERE " & Join(lstConds.ToArray, " AND ")
			End If

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				' The command receives the same parameter objects that produced the conditions, so
				' each placeholder in the SQL has a matching value.
				scmCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetDataSet = New clsDsReceipt
					sdaAdapter.Fill(GetDataSet, "Receipt")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Exact-match filtering as in the parameter overload of GetDataSet, followed by the caller's
	''' ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	) _
	 As clsDsReceipt

		Dim lstConds As New List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

		Try
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstConds.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
			Next
			If lstConds.Count > 0 Then
				strSql &= " WHERE " & Join(lstConds.ToArray, " AND ")
			End If

			' ORDER BY is added after the optional WHERE, so with no parameters the statement is
			' the full select plus the ordering.
			strSql &= " ORDER BY " & strOrderBy

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				scmCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetDataSetSort = New clsDsReceipt
					sdaAdapter.Fill(GetDataSetSort, "Receipt")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Set-returning form of the LIKE filter. String values use LIKE and all other values use =,
	''' and no ordering is applied.
	''' </summary>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	) _
	 As clsDsReceipt

		Dim lstConds As New List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

		Try
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice depends on the runtime type of Value. DBNull, Nothing or a number
				' take the = branch even when the column holds text.
				If TypeOf spParam.Value Is String Then
					lstConds.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
				Else
					lstConds.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstConds.Count > 0 Then
				strSql &= " WHERE " & Join(lstConds.ToArray, " AND ")
			End If

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				scmCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetDataSetLike = New clsDsReceipt
					sdaAdapter.Fill(GetDataSetLike, "Receipt")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Combines the LIKE filtering of GetDataSetLike with the caller's ORDER BY text, returning a
	''' clsDsReceipt.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	) _
	 As clsDsReceipt

		Dim lstConds As New List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

		Try
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstConds.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
				Else
					lstConds.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstConds.Count > 0 Then
				strSql &= " WHERE " & Join(lstConds.ToArray, " AND ")
			End If

			' The ordering goes last, after all conditions, as SQL requires.
			strSql &= " ORDER BY " & strOrderBy

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				scmCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetDataSetLikeSort = New clsDsReceipt
					sdaAdapter.Fill(GetDataSetLikeSort, "Receipt")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' ID lookup that returns the matching rows inside a clsDsReceipt under the table name
	''' "Receipt".
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Int32 _
	) _
	 As clsDsReceipt

		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] WHERE [ID] = @ID"

		Try

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				scmCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetDataSet = New clsDsReceipt
					sdaAdapter.Fill(GetDataSet, "Receipt")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Runs the same ID query as the ID overload of GetDataSet. Only the error-message prefix
	''' differs.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Int32 _
	) _
	 As clsDsReceipt

		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] WHERE [ID] = @ID"

		Try

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				' The parameter name "@ID" must match the placeholder in strSql exactly, or the
				' server reports an undeclared variable.
				scmCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetRecord = New clsDsReceipt
					sdaAdapter.Fill(GetRecord, "Receipt")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetRecord: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Exact-match filtering on any columns named by the parameters. The whole matching set is
	''' returned, not only the first row, and with no parameters that means every row.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	) _
	 As clsDsReceipt

		Dim lstConds As New List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

		Try
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Each condition uses =, so a String value is compared exactly here, unlike the
				' Like overloads.
				lstConds.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
			Next
			If lstConds.Count > 0 Then
				strSql &= " WHERE " & Join(lstConds.ToArray, " AND ")
			End If

			Using scmCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scmCmd.CommandTimeout = 15
				scmCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCmd)
					GetRecord = New clsDsReceipt
					' Filling a new set on each call means results from earlier calls are never
					' merged into this one.
					sdaAdapter.Fill(GetRecord, "Receipt")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbReceipt.GetRecord: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
		End Try
	End Function

End Class
