Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbOrderHistory


	''' <summary>
	''' Retrieves a DataSet containing records from the OrderHistory table.
	''' </summary>
	''' <param name="strOrderBy">SQL "ORDER BY" clause (field names plus optional "ASC" or "DESC" suffix, separated by commas)</param>
	''' <param name="scConnection">SqlConnection to use for the command.</param>
	''' <param name="stTransaction">SqlTransaction to use for the command (can be null).</param>
	''' <param name="aspParams">SqlParameters to add to the command</param>
	''' <returns>DataSet containing one DataTable ("OrderHistory") containing the selected records.</returns>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams As SqlParameter() _
	 ) As clsDsOrderHistory
		' Builds one equality test per parameter, joined with AND, then sorts. With no parameters
		' there is no WHERE clause, so the whole table comes back in the requested order.
		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each spParam In aspParams
				' The text after the '@' becomes the column name, so a name without it cannot be
				' mapped to a column and is rejected before any SQL runs.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, "@StoreID" becomes "[StoreID] = @StoreID". Trim strips every
				' leading and trailing '@', not just one. Under the default ANSI_NULLS setting, a
				' DBNull value compared with "=" matches no rows.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters the WHERE clause is left out entirely rather than emitted empty.
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If
			' strOrderBy is inserted into the statement as text, not as a parameter. It must be a
			' non-empty column list; an empty string leaves a bare ORDER BY, which fails and
			' reaches the caller as an ApplicationException.
			strSql &= " ORDER BY " & strOrderBy

			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' Timeout is in seconds.
				cmdCommand.CommandTimeout = 15
				' The parameters now belong to this command's collection. A SqlParameter can sit
				' in only one collection, so callers should pass new instances on each call rather
				' than reusing them.
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsOrderHistory()
					' The table name must match the typed table in clsDsOrderHistory so the rows
					' land in it rather than in a new untyped table.
					daAdapter.Fill(dsDataSet, "OrderHistory")

					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Rethrown as is so a thread abort is never wrapped as an ordinary data error.
			Throw
		Catch ex As Exception
			' Every other failure is wrapped with the table name, keeping the original as the
			' inner exception.
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSetSort

	''' <summary>
	''' Retrieves a DataSet containing records from the OrderHistory table.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use for the command.</param>
	''' <param name="stTransaction">SqlTransaction to use for the command.</param>
	''' <param name="aspParams">SqlParameters to add to the command</param>
	''' <returns>DataSet containing one DataTable ("OrderHistory") containing the selected records.</returns>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams As SqlParameter() _
	 ) As clsDsOrderHistory
		' Same as GetDataSetSort without the ORDER BY, but string values are matched with LIKE.
		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only String values use LIKE, so the caller supplies any % or _ wildcards.
				' "@Comment" = "Refund%" matches every comment starting with "Refund". Values of
				' any other type, including DBNull, fall through to equality.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsOrderHistory()
					daAdapter.Fill(dsDataSet, "OrderHistory")

					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSetLike
	''' <summary>
	''' Retrieves a DataSet containing records from the OrderHistory table.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use for the command.</param>
	''' <param name="aspParams">SqlParameters to add to the command</param>
	''' <returns>DataSet containing one DataTable ("OrderHistory") containing the selected records.</returns>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams As SqlParameter() _
	 ) As clsDsOrderHistory
		' Pattern matching as in GetDataSetLike, plus the verbatim ORDER BY rule of
		' GetDataSetSort.
		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If
			strSql &= " ORDER BY " & strOrderBy
			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsOrderHistory()
					daAdapter.Fill(dsDataSet, "OrderHistory")

					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSetLikeSort

	''' <summary>
	''' Retrieves a DataSet containing records from the OrderHistory table based on the primary key.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use for the command.</param>
	''' <param name="stTransaction">SqlTransaction to use for the command.</param>
	''' <param name="intID"></param>
	''' <returns>DataSet containing one DataTable ("OrderHistory") containing the selected record.</returns>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer _
	 ) As clsDsOrderHistory
		Try
			' The filter on ID yields the matching row, or an empty table when the ID does not
			' exist. The return value is not Nothing in that case.
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] " & _
			 "FROM [OrderHistory] WHERE [ID] = @ID"

			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsOrderHistory()
					daAdapter.Fill(dsDataSet, "OrderHistory")

					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSet


	''' <summary>
	''' Retrieves a DataSet containing records from the OrderHistory table based on the primary key.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use for the command.</param>
	''' <param name="stTransaction">SqlTransaction to use for the command.</param>
	''' <param name="intID"></param>
	''' <returns>DataSet containing one DataTable ("OrderHistory") containing the selected record.</returns>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer _
	 ) As clsDsOrderHistory
		Try
			' Same query and result as GetDataSet by ID; only the method name in the error message
			' differs.
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] " & _
			 "FROM [OrderHistory] WHERE [ID] = @ID"

			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsOrderHistory()
					daAdapter.Fill(dsDataSet, "OrderHistory")

					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetRecord: Error retrieving data from table ""OrderHistory"": " & ex.Message, ex)
		End Try
	End Function 'GetRecord

	''' <summary>
	''' Retrieves a DataSet containing records from the OrderHistory table that match the specified WHERE expression.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use for the command.</param>
	''' <param name="stTransaction">SqlTransaction to use for the command.</param>
	''' <returns>DataSet containing one DataTable ("OrderHistory") containing the selected records.</returns>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams As SqlParameter() _
	 ) As clsDsOrderHistory
		' Equality filter on every parameter, with no sorting. With no parameters it returns the
		' whole table.
		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsOrderHistory()
					daAdapter.Fill(dsDataSet, "OrderHistory")

					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetRecord: Error retrieving data from table ""OrderHistory"": " & ex.Message, ex)
		End Try
	End Function 'GetRecord

	''' <summary>
	''' Retrieves a DataSet containing records from the OrderHistory table that match the specified WHERE expression.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use for the command.</param>
	''' <param name="stTransaction">SqlTransaction to use for the command.</param>
	''' <returns>DataSet containing one DataTable ("OrderHistory") containing the selected records.</returns>
	Friend Shared Function GetRecordLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams As SqlParameter() _
	 ) As clsDsOrderHistory
		' Like GetRecord with parameters, but String values are matched with LIKE and the caller
		' supplies the wildcards.
		Try

			Dim lstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String
			strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
			End If

			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsOrderHistory()
					daAdapter.Fill(dsDataSet, "OrderHistory")

					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetRecord: Error retrieving data from table ""OrderHistory"": " & ex.Message, ex)
		End Try
	End Function 'GetRecordLike

	''' <summary>
	''' Deletes a record from the OrderHistory table by primary key.
	''' </summary>
	''' <param name="intID"></param>
	Friend Shared Sub Delete( _
		ByVal intID As Integer _
		)
		Try
			Dim strSql As String = "DELETE FROM [OrderHistory] WHERE [ID] = @ID"
			' This opens its own connection from the settings, so the delete commits on its own
			' and is not part of any transaction the caller holds.
			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdCommand As New SqlCommand(strSql, scConnection)
					cmdCommand.CommandTimeout = 15
					cmdCommand.Parameters.AddWithValue("@ID", intID)
					' A missing ID affects zero rows and raises no error; the affected-row count
					' is not checked.
					cmdCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Delete: Error deleting data from table ""OrderHistory"": " & ex.Message, ex)
		End Try
	End Sub 'Delete
	''' <summary>
	''' Deletes a record from the OrderHistory table by primary key.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use for the command.</param>
	''' <param name="intID"></param>
	Friend Shared Sub Delete( _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Integer _
		)
		Try
			Dim strSql As String = "DELETE FROM [OrderHistory] WHERE [ID] = @ID"
			' The connection must already be open. If it has a pending local transaction, ADO.NET
			' refuses a command that does not carry that transaction.
			Using cmdCommand As New SqlCommand(strSql, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				cmdCommand.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Delete: Error deleting data from table ""OrderHistory"": " & ex.Message, ex)
		End Try
	End Sub 'Delete
	''' <summary>
	''' Deletes a record from the OrderHistory table by primary key.
	''' </summary>
	''' <param name="scConnection">SqlConnection to use for the command.</param>
	''' <param name="stTransaction">SqlTransaction to use for the command.</param>
	''' <param name="intID"></param>
	Friend Shared Sub Delete( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal intID As Integer _
		)
		Try
			Dim strSql As String = "DELETE FROM [OrderHistory] WHERE [ID] = @ID"

			' The delete joins the caller's transaction and is undone if that transaction rolls
			' back.
			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				cmdCommand.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Delete: Error deleting data from table ""OrderHistory"": " & ex.Message, ex)
		End Try
	End Sub 'Delete

    ''' <summary>
    ''' Returns a clsDrOrderHistory from a selected row of a clsDtOrderHistory
    ''' </summary>
    ''' <param name="dtTable">clsDtOrderHistory to select row from</param>
    ''' <param name="aspParams">SqlParameters to select row by</param>
    ''' <returns>DataRow containing selected values, or Nothing if not found</returns>
    Friend Shared Function LookupDataRowFromTable( _
        ByVal dtTable As clsDtOrderHistory, _
        ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDrOrderHistory
        ' This builds a DataTable.Select filter expression, not SQL, and searches only rows
        ' already in memory. Column names are not bracketed, so they must be valid in expression
        ' syntax.
        Dim adrFound As clsDrOrderHistory()
        Dim lstWhere As New List(Of String)
        Dim prmParam As SqlParameter
        Try
            For Each prmParam In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                If TypeOf prmParam.Value Is System.String Then
                    ' Single quotes are doubled so the value stays one literal. For example,
                    ' O'Brien becomes 'O''Brien'.
                    lstWhere.Add(prmParam.ParameterName.Substring(1) & " = '" & CType(prmParam.Value, System.String).Replace("'", "''") & "'")
                ElseIf TypeOf prmParam.Value Is System.Boolean Then
                    ' Booleans are compared as the text 'True' or 'False'.
                    lstWhere.Add(prmParam.ParameterName.Substring(1) & " = '" & CStr(CBool(prmParam.Value)) & "'")
                ElseIf TypeOf prmParam.Value Is System.DateTime Then
                    lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, prmParam.ParameterName.Substring(1) & " = #{0}#", prmParam.Value))
                ElseIf IsNumeric(prmParam.Value) Then
                    ' The invariant culture keeps the decimal point a dot, so 12.5 is written as
                    ' 12.5 and never as 12,5 under a comma culture.
                    lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, prmParam.ParameterName.Substring(1) & " = {0}", prmParam.Value))
                Else
                    ' Any type not handled above, including DBNull, is rejected instead of
                    ' producing a filter.
                    Throw New ApplicationException("Cannot select by data type '" & prmParam.Value.GetType().ToString() & "' on field [" & prmParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' With no parameters the filter is an empty string, which selects every row.
            adrFound = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray())), clsDrOrderHistory())
            If adrFound Is Nothing OrElse adrFound.Length = 0 Then
                Return Nothing
            Else
                ' Only the first match is returned; any further matches are ignored.
                Return adrFound(0)
            End If
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.LookupDataRowFromTable: Error filtering data in table ""OrderHistory"": " & ex.Message, ex)
        End Try
    End Function ' LookupDataRowFromTable

    ''' <summary>
    ''' Returns a clsDtOrderHistory from a selected row of a clsDtOrderHistory
    ''' </summary>
    ''' <param name="dtTable">clsDtOrderHistory to select row from</param>
    ''' <param name="aspParams">SqlParameters to select row by</param>
    ''' <returns>DataTable containing all selected records</returns>
    Friend Shared Function LookupDataTableFromTable( _
        ByVal dtTable As clsDtOrderHistory, _
        ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDtOrderHistory

        Dim adrRows As clsDrOrderHistory()
        Dim lstWhere As New List(Of String)
        Dim prmParam As SqlParameter
        Dim dtSelected As clsDtOrderHistory
        Dim drRow As clsDrOrderHistory
        Try
            ' Matches are copied into this new table, so the caller's table is left unchanged.
            dtSelected = New clsDtOrderHistory
            For Each prmParam In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                If TypeOf prmParam.Value Is System.String Then
                    lstWhere.Add(prmParam.ParameterName.Substring(1) & " = '" & CType(prmParam.Value, System.String).Replace("'", "''") & "'")
                ElseIf TypeOf prmParam.Value Is System.Boolean Then
                    lstWhere.Add(prmParam.ParameterName.Substring(1) & " = '" & CStr(CBool(prmParam.Value)) & "'")
                ElseIf TypeOf prmParam.Value Is System.DateTime Then
                    lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, prmParam.ParameterName.Substring(1) & " = #{0}#", prmParam.Value))
                ElseIf IsNumeric(prmParam.Value) Then
                    lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, prmParam.ParameterName.Substring(1) & " = {0}", prmParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & prmParam.Value.GetType().ToString() & "' on field [" & prmParam.ParameterName.Substring(1) & "]")
                End If
            Next
            adrRows = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray())), clsDrOrderHistory())
            If adrRows IsNot Nothing Then
                For Each drRow In adrRows
                    ' ImportRow copies both the values and the RowState; the source row stays in
                    ' dtTable.
                    dtSelected.ImportRow(drRow)
                Next
            End If
            Return dtSelected
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.LookupDataTableFromTable: Error filtering data in table ""OrderHistory"": " & ex.Message, ex)
        End Try
    End Function ' LookupDataTableFromTable

    Partial Friend Class clsDtOrderHistory
        Inherits TypedTableBase(Of clsDrOrderHistory)

        ''' <summary>
        ''' Typed table for OrderHistory. It holds one DataColumn per selected field, in the same
        ''' order as the SELECT lists above.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcBatchNumber As DataColumn
        Private m_dcDate As DataColumn
        Private m_dcOrderID As DataColumn
        Private m_dcCashierID As DataColumn
        Private m_dcDeltaDeposit As DataColumn
        Private m_dcTransactionNumber As DataColumn
        Private m_dcComment As DataColumn
        Private m_dcDBTimeStamp As DataColumn

        ''' <summary>
        ''' Row-level change and delete events carry clsDrOrderHistory rows to handlers.
        ''' </summary>
        Public Event OrderHistoryRowChanging As OrderHistoryRowChangeEventHandler

        Public Event OrderHistoryRowChanged As OrderHistoryRowChangeEventHandler

        Public Event OrderHistoryRowDeleting As OrderHistoryRowChangeEventHandler

        Public Event OrderHistoryRowDeleted As OrderHistoryRowChangeEventHandler

    End Class ' clsDtOrderHistory

End Class
