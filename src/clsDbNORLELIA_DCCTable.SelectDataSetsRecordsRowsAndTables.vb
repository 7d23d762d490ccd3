' Reads rows of NORLELIA_DCCTable over a caller-supplied SqlConnection and returns them as a new
' typed dataset, a typed table, or a single typed row. Every method issues the same twelve-column
' SELECT. The overloads that take SqlParameter arrays turn each parameter name into a WHERE
' condition on the column of the same name, joined by AND, and the Like variants use LIKE for
' string values. The Sort variants append a validated ORDER BY, and the row and table methods also
' take a SqlTransaction so they can run on a connection with an open transaction. Every failure
' other than a thread abort is rewrapped in an ApplicationException naming the table.
Imports System
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_DCCTable

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetDataSetLike
	'=======================================================================
	Friend Shared Function GetDataSetLike _
	( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsNORLELIA_DCCTable
		' Fills a new typed dataset with the rows matching aspParams; with no parameters no WHERE
		' clause is added and every row is returned.
		Try
			Dim aList As New List(Of String)
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
			' This is to generate the Where statement based on the parameters given
			For Each spParam In aspParams
				' The name serves twice: as the placeholder in the SQL text and, with the '@'
				' removed, as the column name. The ApplicationException thrown here is caught by
				' the general Catch below and wrapped a second time.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					' String values compare with LIKE so the caller can pass wildcards: a
					' parameter "@StoreID" with value "12%" adds "[StoreID] LIKE @StoreID" and
					' matches every StoreID starting with 12. Trim strips '@' from both ends of
					' the name. A value of Nothing or DBNull.Value is not a String and so takes
					' the "=" branch.
					aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] LIKE " & spParam.ParameterName)
				Else
					' Numbers, dates and other non-string values compare for exact equality.
					aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] = " & spParam.ParameterName)
				End If
			Next
			If (aList.Count > 0) Then
				' AND means a row must satisfy every condition; integer parameters @TransactionNo
				' and @PosID give " WHERE [TransactionNo] = @TransactionNo AND [PosID] = @PosID".
				strCmd &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strCmd, scConnection)
				' A 15-second limit replaces the SqlCommand default of 30 seconds; a slower query
				' times out and reaches the caller as the wrapped ApplicationException.
				scCommand.CommandTimeout = 15
				' The same SqlParameter objects whose names built the WHERE text are attached, so
				' each placeholder in the text has a value supplied.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Dim dsDataSet As New clsDsNORLELIA_DCCTable
					' Fill opens the connection if it is closed and closes it again afterwards,
					' but leaves an already open connection open; rows go into the dataset table
					' named NORLELIA_DCCTable.
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_DCCTable")
					Return dsDataSet
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so the general handler below does not disguise
			' it as a data error.
			Throw
		Catch exp As Exception
			' Every other failure, including the validation exceptions thrown inside this Try,
			' reaches the caller as an ApplicationException carrying the original as
			' InnerException and its message appended.
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
	End Function

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetDataSetLikeSort
	'=======================================================================
	Friend Shared Function GetDataSetLikeSort _
	( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsNORLELIA_DCCTable
		' Filters exactly as GetDataSetLike does, then appends the caller's sort order after the
		' WHERE clause.
		Try
			Dim aList As New List(Of String)
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
			' This is to generate the Where statement based on the parameters given
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] LIKE " & spParam.ParameterName)
				Else
					aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] = " & spParam.ParameterName)
				End If
			Next
			If (aList.Count > 0) Then
				strCmd &= " WHERE " & Join(aList.ToArray, " AND ")
			End If
			' strOrderBy is spliced into the SQL text rather than passed as a parameter, so it is
			' checked first. It must be a comma-separated list of column names, each a bare word
			' or a bracketed name of word characters and spaces, optionally dotted, and optionally
			' followed by ASC or DESC in any letter case. For example "[TxnDate] DESC, StoreID"
			' passes, while "Amount + 1" fails.
			If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				' This ArgumentException is caught by the method's own general Catch, so callers
				' receive it as the InnerException of an ApplicationException.
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If
			' Appended only after the WHERE clause has been built, because SQL requires ORDER BY
			' to follow WHERE.
			strCmd &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strCmd, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Dim dsDataSet As New clsDsNORLELIA_DCCTable
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_DCCTable")
					Return dsDataSet
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
	End Function

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetRecord
	'=======================================================================
	Friend Shared Function GetRecord _
	( _
		ByVal scConnection As SqlConnection _
	) As clsDsNORLELIA_DCCTable
		' Returns every row of the table in a new typed dataset, with no filter and no sort.
		Try
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

			' No transaction is attached. SqlClient rejects such a command on a connection with a
			' pending local transaction; the row and table methods that take a SqlTransaction
			' cover that case.
			Using scCommand As New SqlCommand(strCmd, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Dim dsDataSet As New clsDsNORLELIA_DCCTable
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_DCCTable")
					Return dsDataSet
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetRecord: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
	End Function

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetRecord
	'=======================================================================
	Friend Shared Function GetRecord _
	( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsNORLELIA_DCCTable
		' Unlike the Like variants, every parameter here compares with "=" whatever its value
		' type, so a string "12%" matches only the literal text 12%.
		Try
			Dim aList As New List(Of String)
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
			' This is to generate the Where statement based on the parameters given
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example "@TransactionNo" becomes "[TransactionNo] = @TransactionNo".
				aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] = " & spParam.ParameterName)
			Next
			If (aList.Count > 0) Then
				strCmd &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strCmd, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Dim dsDataSet As New clsDsNORLELIA_DCCTable
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_DCCTable")
					Return dsDataSet
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetRecord: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
	End Function

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetRecordLike
	'=======================================================================
	Friend Shared Function GetRecordLike _
	( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsNORLELIA_DCCTable
		' Builds the same statement as GetDataSetLike, with LIKE for strings and "=" otherwise,
		' and returns the whole filtered result in a typed dataset.
		Try
			Dim aList As New List(Of String)
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
			' This is to generate the Where statement based on the parameters given
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] LIKE " & spParam.ParameterName)
				Else
					aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] = " & spParam.ParameterName)
				End If
			Next
			If (aList.Count > 0) Then
				strCmd &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strCmd, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Dim dsDataSet As New clsDsNORLELIA_DCCTable
					sdaDataAdapter.Fill(dsDataSet, "NORLELIA_DCCTable")
					Return dsDataSet
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetRecord: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
	End Function

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetDataRow
	'=======================================================================
	Friend Shared Function GetDataRow _
	( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction _
	) As clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable
		' Stays Nothing when the query returns no rows, so callers must check for Nothing before
		' using the result.
		Dim drResult As clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable = Nothing
		Try
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

			' The transaction is attached so the read runs inside it; Nothing may be passed when
			' the connection has no pending transaction.
			Using scCommand As New SqlCommand(strCmd, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Using dtDataTable As New clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable
						sdaDataAdapter.Fill(dtDataTable)
						' Only the first returned row is kept. With no WHERE and no ORDER BY,
						' which row comes first is decided by the server. The row is cast to the
						' typed row class of the typed table it was filled into.
						If (dtDataTable.Rows.Count > 0) Then drResult = CType(dtDataTable.Rows(0), clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable)
					End Using
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataRow: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
		Return drResult
	End Function

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetDataRow
	'=======================================================================
	Friend Shared Function GetDataRow _
	( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable
		' Returns the first row whose columns equal every parameter value, or Nothing if no row
		' matches.
		Dim drResult As clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable = Nothing
		Try
			Dim aList As New List(Of String)
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
			' This is to generate the Where statement based on the parameters given
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Equality is used for every value type here, strings included.
				aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] = " & spParam.ParameterName)
			Next
			If (aList.Count > 0) Then
				strCmd &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strCmd, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Using dtDataTable As New clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable
						sdaDataAdapter.Fill(dtDataTable)
						' If several rows match, only the first is returned and the rest are
						' discarded along with the table.
						If (dtDataTable.Rows.Count > 0) Then drResult = CType(dtDataTable.Rows(0), clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable)
					End Using
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataRow: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
		Return drResult
	End Function

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetDataRowLike
	'=======================================================================
	Friend Shared Function GetDataRowLike _
	( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable
		' Works like the parameterised GetDataRow, but string values compare with LIKE. A pattern
		' can therefore match many rows, of which only the first returned is kept.
		Dim drResult As clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable = Nothing
		Try
			Dim aList As New List(Of String)
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
			' This is to generate the Where statement based on the parameters given
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] LIKE " & spParam.ParameterName)
				Else
					aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] = " & spParam.ParameterName)
				End If
			Next
			If (aList.Count > 0) Then
				strCmd &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strCmd, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Using dtDataTable As New clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable
						sdaDataAdapter.Fill(dtDataTable)
						If (dtDataTable.Rows.Count > 0) Then drResult = CType(dtDataTable.Rows(0), clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable)
					End Using
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataRow: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
		Return drResult
	End Function

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetDataTable
	'=======================================================================
	Friend Shared Function GetDataTable _
	( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction _
	) As clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable
		' Returns the whole table as a typed DataTable read within the given transaction. Unlike
		' GetDataRow, the table is not disposed here; it belongs to the caller.
		Try
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

			Using scCommand As New SqlCommand(strCmd, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Dim dtDataTable As New clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable
					sdaDataAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
	End Function

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetDataTableSort
	'=======================================================================
	Friend Shared Function GetDataTableSort _
	( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction _
	) As clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable
		Try
			' Validation runs before the SQL is assembled, using the same pattern as
			' GetDataSetLikeSort. A rejected expression is wrapped by the general Catch below.
			If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If
			' No WHERE clause is built here, so ORDER BY follows the table name directly; "TxnDate
			' DESC" gives "... FROM [NORLELIA_DCCTable] ORDER BY TxnDate DESC".
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable] ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strCmd, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Dim dtDataTable As New clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable
					sdaDataAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
	End Function

	'=======================================================================
	' Friend Shared Function clsDbNORLELIA_DCCTable.GetDataTable
	'=======================================================================
	Friend Shared Function GetDataTable _
	( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable
		' Returns, as a typed table read within the given transaction, every row whose columns
		' equal all parameter values; strings get no LIKE matching here.
		Try
			Dim aList As New List(Of String)
			Dim strCmd As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
			' This is to generate the Where statement based on the parameters given
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"C}) & "] = " & spParam.ParameterName)
			Next
			If (aList.Count > 0) Then
				strCmd &= " WHERE " & Join(aList.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strCmd, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' An empty aspParams array adds no parameters and no WHERE clause, so the full
				' table is returned.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' Use base class' Fill method to add rows to data table
					Dim dtDataTable As New clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable
					sdaDataAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & exp.Message, exp)
		End Try
	End Function

End Class
