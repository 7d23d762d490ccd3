Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVoucherEntry

#Region " Typed DataTable Methods " '==========================================================================================

	''' <summary>
	''' 	Returns a populated, typed DataTable for table VoucherEntry.
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY field list, without "ORDER BY".</param>
	''' <param name="intID">Field ID (Primary Key).</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetDataTableSort( _
      ByVal strOrderBy As String, ByVal intID As Integer) As clsDtVoucherEntry

		Const strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
		 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
		 "[voucheronlineID] FROM [VoucherEntry] WHERE [ID] = @ID ORDER BY "
		Dim dtData As clsDtVoucherEntry

		Try
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				' strOrderBy is appended after "ORDER BY " as raw SQL text; an empty string leaves
				' a bare ORDER BY, which fails and surfaces as ApplicationException.
				Using cmdDb As New SqlCommand(strSQL & strOrderBy, cnDb)
					' 15 seconds, half the ADO.NET default of 30; a query that runs longer fails
					' with a SqlException, which is wrapped below.
					cmdDb.CommandTimeout = 15
					' AddWithValue infers SqlDbType.Int from the Integer argument.
					cmdDb.Parameters.AddWithValue("@ID", intID)

					Using dadDb As New SqlDataAdapter(cmdDb)
						dtData = New clsDtVoucherEntry
						' Result columns map to the typed table's columns by name.
						dadDb.Fill(dtData)
					End Using
				End Using

				' End Using disposes the connection as well, so it is still released when Fill
				' throws before this line.
				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			' Rethrown unchanged so it is not wrapped in ApplicationException; the runtime
 			' re-raises ThreadAbortException at the end of any catch block anyway.
 			Throw

		Catch exError As Exception
			' The original exception is kept as InnerException, and its message is also appended
			' here.
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetDataTable: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		' Reached only after Fill ran, since every failure path throws, so dtData is always
		' assigned here. An unmatched ID yields an empty table, not an exception.
		Return dtData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped DataSet for table VoucherEntry.
	''' </summary>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetDataSet() As clsDsVoucherEntry

		Const strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
		 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
		 "[voucheronlineID] FROM [VoucherEntry]"
		Dim dsData As clsDsVoucherEntry

		Try
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				Using cmdDb As New SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						' Rows land in the data set's table named "VoucherEntry"; Fill creates
						' that table if the data set has none by that name.
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		' An empty VoucherEntry table returns an empty data set, not Nothing.
		Return dsData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped sorted DataSet for table VoucherEntry.
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY field list, without "ORDER BY".</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsVoucherEntry

		Const strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
		 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
		 "[voucheronlineID] FROM [VoucherEntry] ORDER BY "
		Dim dsData As clsDsVoucherEntry

		Try
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				' strOrderBy is appended as raw SQL; an empty string leaves a bare ORDER BY and
				' the query fails.
				Using cmdDb As New SqlCommand(strSQL & strOrderBy, cnDb)
					cmdDb.CommandTimeout = 15

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		Return dsData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped DataSet for table VoucherEntry.
	''' </summary>
	''' <param name="aspParams">SqlParameter array of fields to select by.</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucherEntry

		Dim dsData As clsDsVoucherEntry

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
			 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
			 "[voucheronlineID] FROM [VoucherEntry]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				' The name, minus "@", doubles as the column name, so "@StoreID" yields "[StoreID]
				' = @StoreID". This throw sits inside the Try, so callers receive it wrapped by
				' the catch below, with this message after the generic prefix.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Trim removes "@" from both ends of the name to form the bracketed column name.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters there is no WHERE clause and every row in the table is returned;
			' several parameters must all match, joined by AND.
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				Using cmdDb As New SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					' The caller's own SqlParameter objects join this command's collection; a
					' parameter held by one collection cannot be added to another.
					cmdDb.Parameters.AddRange(aspParams)

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		Return dsData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped sorted DataSet for table VoucherEntry.
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY field list, without "ORDER BY".</param>
	''' <param name="aspParams">SqlParameter array of fields to select by.</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetDataSetSort( _
	  ByVal strOrderBy As String, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucherEntry

		Dim dsData As clsDsVoucherEntry

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
			 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
			 "[voucheronlineID] FROM [VoucherEntry]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Several parameters are joined with AND; none at all means no WHERE clause and all
			' rows.
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' The ORDER BY goes after any WHERE clause; an empty strOrderBy leaves a bare ORDER BY
			' and the query fails.
			strSQL &= " ORDER BY " & strOrderBy

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				Using cmdDb As New SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		Return dsData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped DataSet for table VoucherEntry,
	''' 	where any string fields are like the SQL wildcard.
	''' </summary>
	''' <param name="aspParams">SqlParameter array of fields to select by.</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucherEntry

		Dim dsData As clsDsVoucherEntry

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
			 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
			 "[voucheronlineID] FROM [VoucherEntry]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Only a String value gets LIKE, so the caller supplies the wildcards, e.g. "10%"
				' matches any value starting with "10". Nothing and DBNull.Value are not String
				' and get "=".
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' No parameters means no WHERE clause and all rows; otherwise every condition must
			' hold.
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				Using cmdDb As New SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		Return dsData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped sorted DataSet for table VoucherEntry,
	''' 	where any string fields are like the SQL wildcard.
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY field list, without "ORDER BY".</param>
	''' <param name="aspParams">SqlParameter array of fields to select by.</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetDataSetLikeSort( _
	  ByVal strOrderBy As String, _
	  ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucherEntry

		Dim dsData As clsDsVoucherEntry

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
			 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
			 "[voucheronlineID] FROM [VoucherEntry]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' String values use LIKE with the caller's wildcards; all other values use "=".
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' Appended after the WHERE clause; an empty strOrderBy leaves a bare ORDER BY and the
			' query fails.
			strSQL &= " ORDER BY " & strOrderBy

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				Using cmdDb As New SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		Return dsData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped, populated DataSet for table VoucherEntry,
	''' 	with data limited to a single record.
	''' </summary>
	''' <param name="intID">Field ID (Primary Key).</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsVoucherEntry

		' ID is the primary key, so this yields zero or one row; a missing ID gives an empty
		' table.
		Const strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
		 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
		 "[voucheronlineID] FROM [VoucherEntry] WHERE [ID] = @ID"
		Dim dsData As clsDsVoucherEntry

		Try
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				Using cmdDb As New SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddWithValue("@ID", intID)

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		Return dsData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped sorted DataSet for table VoucherEntry.
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY field list, without "ORDER BY".</param>
	''' <param name="intID">Field ID (Primary Key).</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsVoucherEntry

		Const strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
		 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
		 "[voucheronlineID] FROM [VoucherEntry] WHERE [ID] = @ID ORDER BY "
		Dim dsData As clsDsVoucherEntry

		Try
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				' strOrderBy follows "ORDER BY " as raw SQL; an empty string makes the query fail.
				Using cmdDb As New SqlCommand(strSQL & strOrderBy, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddWithValue("@ID", intID)

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		Return dsData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped, populated DataSet for table VoucherEntry,
	''' 	with data limited to a single record.
	''' </summary>
	''' <param name="intID">Field ID (Primary Key).</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsVoucherEntry

		' Zero or one row, as ID is the primary key; a missing ID gives an empty table rather than
		' an exception.
		Const strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
		 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
		 "[voucheronlineID] FROM [VoucherEntry] WHERE [ID] = @ID"
		Dim dsData As clsDsVoucherEntry

		Try
			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				Using cmdDb As New SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddWithValue("@ID", intID)

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetRecord: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		Return dsData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped DataSet for table VoucherEntry.
	''' </summary>
	''' <param name="aspParams">SqlParameter array of fields to select by.</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucherEntry

		' Unlike the ID overload, this can return several rows, or every row when no parameters
		' are given.
		Dim dsData As clsDsVoucherEntry

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
			 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
			 "[voucheronlineID] FROM [VoucherEntry]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				Using cmdDb As New SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetRecord: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		Return dsData

	End Function


	''' <summary>
	''' 	Returns a generic, untyped, populated DataSet for table VoucherEntry,
	''' 	where any string fields are like the SQL wildcard.
	''' </summary>
	''' <param name="aspParams">SqlParameter array of fields to select by.</param>
    ''' <exception cref="System.ApplicationException">
    ''' 	Throws ApplicationException if the query failed.
    ''' </exception>

	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucherEntry

		Dim dsData As clsDsVoucherEntry

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], " & _
			 "[TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], " & _
			 "[voucheronlineID] FROM [VoucherEntry]"
			Dim spParam As SqlParameter

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' As in GetDataSetLike: String values are compared with LIKE using the caller's
				' wildcards; every other value, including Nothing and DBNull.Value, is compared
				' with "=".
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()

				Using cmdDb As New SqlCommand(strSQL, cnDb)
					cmdDb.CommandTimeout = 15
					cmdDb.Parameters.AddRange(aspParams)

					Using dadDb As New SqlDataAdapter(cmdDb)
						dsData = New clsDsVoucherEntry
						dadDb.Fill(dsData, "VoucherEntry")
					End Using
				End Using

				cnDb.Close()
			End Using

		Catch exError As System.Threading.ThreadAbortException
 			Throw

		Catch exError As Exception
			Throw New ApplicationException( _
				"clsDbVoucherEntry.GetRecord: Error retrieving data from table ""VoucherEntry"": " & _
				exError.Message, exError)

		End Try

		Return dsData

	End Function

#End Region

End Class
