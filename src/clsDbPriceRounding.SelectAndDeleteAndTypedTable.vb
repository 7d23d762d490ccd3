' Reads and deletes rows of the PriceRounding table through ADO.NET, and filters typed tables that
' are already loaded in memory. The query methods build a SELECT over a fixed column list. They
' add one WHERE condition per SqlParameter, whose name must be "@Column", then run the query on
' the caller's connection and transaction and fill a new clsDsPriceRounding. The Delete overloads
' remove rows by ID, either on a connection they open from Settings.RmsConnectionString or on the
' caller's. The lookup methods turn the same kind of parameter list into a DataTable.Select
' filter, writing the values into the filter text. Every method rethrows ThreadAbortException
' unchanged and wraps other errors in an ApplicationException that names the table.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq

Partial Friend NotInheritable Class clsDbPriceRounding

#Region " GetDataSet(params)  -- sorted "

	''' <summary>
	''' Retrieve a collection of records identified by the given parameters.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPriceRounding

		' Returns rows matching every parameter, in the order given by strOrderBy. strOrderBy is
		' appended to the SQL text exactly as passed, so it must already be valid ORDER BY text
		' such as "[PriceFrom], [PriceTo] DESC".
		Try
			Dim alWhere As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				' A name without "@" would yield a column name that doesn't match its placeholder,
				' so it is rejected before any SQL is built.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The column name is the parameter name with "@" trimmed, so "@HQID" becomes
				' "[HQID] = @HQID". The value itself travels as a parameter, not in the text.
				alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Conditions are joined with AND, so @HQID plus @PriceFrom gives " WHERE [HQID] =
			' @HQID AND [PriceFrom] = @PriceFrom". With no parameters there is no WHERE clause and
			' every row is read.
			If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")

			'--- add sort order
			strSelect &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				' The limit is in seconds; the command fails with a timeout error after 15 rather
				' than the ADO.NET default of 30.
				cmdSelect.CommandTimeout = 15
				' The same objects that named the conditions now supply their values. ADO.NET
				' rejects a parameter already held by another command's collection, so callers
				' should pass new parameter objects on each call.
				cmdSelect.Parameters.AddRange(aspParams)

				'--- execute sql
				Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsResults As New clsDsPriceRounding
					' The source table name must match the typed set's table so rows land in it
					' rather than in a new untyped table. Fill leaves the connection open or
					' closed, as it found it.
					daAdapter.Fill(dsResults, "PriceRounding")
					Return dsResults
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown as is, so a thread abort is not disguised as a data error.
			Throw
		Catch ex As Exception
			' The original exception is kept as the inner exception, and its message is appended
			' for logging.
			Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Same as GetDataSetSort but without ORDER BY, so row order is whatever the server returns.
	''' String values are compared with LIKE, so a value containing % or _ acts as a pattern.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPriceRounding

		Try
			Dim alWhere As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The test is on the runtime type of Value, not on SqlDbType. A number passed as
				' the String "5" is therefore matched with LIKE.
				If TypeOf spParam.Value Is String Then
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")

			Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				'--- execute sql
				Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsResults As New clsDsPriceRounding
					daAdapter.Fill(dsResults, "PriceRounding")
					Return dsResults
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve a collection of records identified by the given parameters.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPriceRounding

		' Combines the LIKE matching of GetDataSetLike with the appended ORDER BY of
		' GetDataSetSort.
		Try
			Dim alWhere As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")

			'--- add sort order
			strSelect &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				'--- execute sql
				Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsResults As New clsDsPriceRounding
					daAdapter.Fill(dsResults, "PriceRounding")
					Return dsResults
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve the record from the underlying database that matches the given primary key.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsPriceRounding

		' Filters only on ID, passed as @ID. When no row matches, the result is a set with an
		' empty table rather than Nothing.
		Try
			Dim strSelect As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID"
			Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				'--- execute sql
				Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsResults As New clsDsPriceRounding
					daAdapter.Fill(dsResults, "PriceRounding")
					Return dsResults
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve a single record based on ID.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsPriceRounding

		' Same query and result shape as GetDataSet(intID); only the error message text differs.
		Try
			Dim strSelect As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID"
			Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				'--- execute sql
				Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsResults As New clsDsPriceRounding
					daAdapter.Fill(dsResults, "PriceRounding")
					Return dsResults
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPriceRounding.GetRecord: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
		End Try

	End Function

    ''' <summary>
	''' Retrieves one or more records from database by parameters.
	''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPriceRounding

		' Exact-match query with no ORDER BY. Despite its name, it returns every matching row,
		' which may be many or none.
		Try
			Dim alWhere As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")

			Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				'--- execute sql
				Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsResults As New clsDsPriceRounding
					daAdapter.Fill(dsResults, "PriceRounding")
					Return dsResults
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPriceRounding.GetRecord: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
		End Try

	End Function

    ''' <summary>
    ''' LIKE counterpart of GetRecord with parameters: String values become patterns and all other
    ''' values are compared for equality.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPriceRounding

		Try
			Dim alWhere As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")

			Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				'--- execute sql
				Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsResults As New clsDsPriceRounding
					daAdapter.Fill(dsResults, "PriceRounding")
					Return dsResults
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPriceRounding.GetRecord: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region " Delete "

	Friend Shared Sub Delete(ByVal intID As Integer)

		' Uses its own connection, so the delete is outside any caller transaction and takes
		' effect when the statement completes.
		Try
			Dim strDelete As String = "DELETE FROM [PriceRounding] WHERE [ID] = @ID"
			Using cnUpdate As New SqlConnection(Settings.RmsConnectionString)
				cnUpdate.Open()
				Using cmdDelete As New SqlCommand(strDelete, cnUpdate)
					cmdDelete.CommandTimeout = 15
					cmdDelete.Parameters.AddWithValue("@ID", intID)
					' The affected-row count is ignored, so an ID that doesn't exist deletes
					' nothing and raises no error.
					cmdDelete.ExecuteNonQuery()
				End Using
				' Closed explicitly before the Using block disposes the connection; disposal would
				' close it as well.
				cnUpdate.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPriceRounding.Delete: Error deleting data from table ""PriceRounding"": " & ex.Message, ex)
		End Try

	End Sub

	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)

		' The caller's connection must already be open. If a transaction is pending on it,
		' SqlClient refuses a command with no Transaction set; the overload that takes
		' stTransaction covers that case.
		Try
			Dim strDelete As String = "DELETE FROM [PriceRounding] WHERE [ID] = @ID"
			Using cmdDelete As New SqlCommand(strDelete, scConnection)
				cmdDelete.CommandTimeout = 15
				cmdDelete.Parameters.AddWithValue("@ID", intID)
				cmdDelete.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPriceRounding.Delete: Error deleting data from table ""PriceRounding"": " & ex.Message, ex)
		End Try

	End Sub

	Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)

		Try
			Dim strDelete As String = "DELETE FROM [PriceRounding] WHERE [ID] = @ID"
			' The transaction must belong to scConnection. The delete becomes permanent only when
			' the caller commits, and is undone if the caller rolls back.
			Using cmdDelete As New SqlCommand(strDelete, scConnection, stTransaction)
				cmdDelete.CommandTimeout = 15
				cmdDelete.Parameters.AddWithValue("@ID", intID)
				cmdDelete.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPriceRounding.Delete: Error deleting data from table ""PriceRounding"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

#Region " Select from table"

    ''' <summary>
    ''' Select a single record based on the contents of Params in the provided datatable
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtPriceRounding, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrPriceRounding

        ' Works only on the rows already in dtTable, with no database access. Returns the first
        ' matching row, or Nothing.
        Try
            '--- sql where parameters
            Dim alWhere As New List(Of String)

            '--- build the "where" clause by appending all params (and value) to the sql
            For Each spParam As SqlParameter In aspParams
                ' The "@" rule matches the query methods, so the same parameter lists can filter
                ' either the database or a loaded table.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' Substring(1) drops just the first character to get the column name. Strings
                    ' are quoted with embedded quotes doubled, so O'Neil becomes 'O''Neil'.
                    alWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' Booleans are written as quoted True or False text, which the expression
                    ' engine converts when comparing with the column.
                    alWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, Boolean) & "'")
                ElseIf TypeOf spParam.Value Is Date Then
                    ' The date goes between # marks in invariant format, so the filter parses the
                    ' same way under any current culture.
                    alWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Invariant formatting keeps "." as the decimal separator, so 1.5 gives
                    ' "PriceFrom = 1.5" even under a culture that writes 1,5.
                    alWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' A Nothing or DBNull value also lands here. For Nothing, GetType itself
                    ' fails; either way the outer catch raises an ApplicationException.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            '--- lookup and return the values
            Dim rcResults As clsDrPriceRounding() = dtTable.Select(String.Join(" AND ", alWhere.ToArray))
            ' An empty parameter list gives an empty filter, which selects every row, so the first
            ' row of the table is returned.
            If rcResults Is Nothing OrElse rcResults.Length = 0 Then Return Nothing
            
            ' Further matches are ignored; which row counts as first follows the order Select
            ' returns.
            Return rcResults(0)

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.LookupDataRowFromTable: Error filtering data in table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtPriceRounding, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPriceRounding

        Try
            ' The result is a new table holding copies, so edits to it do not reach dtTable.
            Dim dtCopy = New clsDtPriceRounding

            '--- sql where parameters
            Dim alWhere As New List(Of String)

            '--- build the "where" clause by appending all params (and value) to the sql
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    alWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    alWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, Boolean) & "'")
                ElseIf TypeOf spParam.Value Is Date Then
                    alWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    alWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            '--- lookup and return the values
            Dim rcResults As clsDrPriceRounding() = dtTable.Select(String.Join(" AND ", alWhere.ToArray))
            ' When no rows match, the loop does nothing and the caller gets an empty table rather
            ' than Nothing.
            If rcResults IsNot Nothing Then
                For Each drRow As clsDrPriceRounding In rcResults
                    ' ImportRow keeps current and original values and the row state, so a modified
                    ' or added row keeps that state in the copy.
                    dtCopy.ImportRow(drRow)
                Next
            End If

            Return dtCopy

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrapped message names this method, which tells a filtering failure apart from a
            ' database read failure.
            Throw New ApplicationException("clsDbPriceRounding.LookupDataTableFromTable: Error filtering data in table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

#End Region

	Partial Friend Class clsDtPriceRounding
		Inherits TypedTableBase(Of clsDrPriceRounding)
				
#Region " Class Member Declarations "
#End Region

#Region " Events "
#End Region

	End Class
End Class
