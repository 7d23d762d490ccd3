Imports System.Collections.Generic
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbQuoteTenderEntry

#Region "Methods"

	''' <summary>
	''' Fills a data set with data from the table "QuoteTenderEntry"
	''' </summary>
	''' <param name="scConnection">A valid SQL connection</param>
	''' <param name="aspParams">SQL parameters to query the recordset. e.g. @Param="value" (don't forget the @)</param>
	''' <returns>The data set filled with data from the table "QuoteTenderEntry"</returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Overloads Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuoteTenderEntry
		Try
			' Obtain database records and populate the data set.
			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
			For Each spParam As SqlParameter In aspParams
				' The parameter name doubles as the column name, so "@Amount" filters on [Amount].
				' Without the leading '@' the placeholder in the SQL would not line up with a
				' bindable parameter, so the name is rejected before any SQL is built.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				If TypeOf spParam.Value Is String Then
					' String values are compared with LIKE, so '%', '_' and '[' in the value act
					' as pattern characters. The caller must add wildcards for a partial match,
					' and a value without them matches much as = would. Non-string values,
					' DBNull.Value included, use =, and under SQL Server's default ANSI_NULLS
					' setting "= NULL" matches no row.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				' Conditions are joined with AND, so a row must satisfy every parameter. With no
				' parameters there is no WHERE and the whole table is read.
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' No transaction is attached here. If the connection has a pending local transaction,
			' SqlClient refuses to run the command, so code inside a transaction should use the
			' overloads that take one.
			Using dcCommand As New SqlCommand(strSQL, scConnection)
				' The timeout is in seconds, half the SqlClient default of 30. A query running
				' longer raises a SqlException, which reaches the caller wrapped below.
				dcCommand.CommandTimeout = 15
				' The parameter objects themselves join this command's collection. SqlClient
				' allows a parameter in only one collection at a time, so pass new SqlParameter
				' instances on each call instead of reusing ones already given to another command.
				dcCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(dcCommand)
					' Populate the data set.
					Dim dsDataSet As New clsDsQuoteTenderEntry()
					' Fill opens the connection if it is closed and closes it again afterwards; an
					' already open connection is left open. Results go into the data set table
					' named "QuoteTenderEntry".
					daAdapter.Fill(dsDataSet, "QuoteTenderEntry")
					Return dsDataSet
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			' Thread aborts pass through unwrapped so callers see the abort itself rather than an
			' ApplicationException.
			Throw
		Catch ExcepError As Exception
			' Every other failure becomes an ApplicationException with the original kept as
			' InnerException. This includes the timeout and the '@' check above.
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetRecord: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
	End Function

	''' <summary>
	''' Retrieves first row of the data row in the table
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection</param>
	''' <returns>
	''' <symbol ref="T:DsQuoteTenderEntry.QuoteTenderEntryRow">QuoteTenderEntryRow</symbol> of data.
	''' Returns null is no row found.
	''' </returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry
		Dim drRow As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry = Nothing
		Try
			' With no WHERE and no ORDER BY, the first row is whichever the server returns first.
			' SQL Server guarantees no order, so repeated calls may return different rows.
			Const strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
			Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Using dtTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry()
						daAdapter.Fill(dtTable)

						' Populate the DataRow
						If dtTable.Rows.Count > 0 Then
							' Only the first row is kept, and Nothing is returned when the table
							' is empty.
							drRow = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			Throw
		Catch ExcepError As Exception
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
		Return drRow
	End Function

	''' <summary>
	''' Retrieves first row of the data row in the table
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection</param>
	''' <returns>
	''' <symbol ref="T:DsQuoteTenderEntry.QuoteTenderEntryRow">QuoteTenderEntryRow</symbol> of data.
	''' Returns null is no row found.
	''' </returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry
		Dim drRow As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry = Nothing
		Try
			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Unlike the Like variants, every value is compared with =, strings included, so
				' '%' in a string is matched literally.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using dcCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				dcCommand.CommandTimeout = 15
				dcCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(dcCommand)
					Using dtTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry()
						daAdapter.Fill(dtTable)

						' Populate the DataRow
						If dtTable.Rows.Count > 0 Then
							' Several rows may match, and without ORDER BY which one comes first
							' is not defined.
							drRow = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			Throw
		Catch ExcepError As Exception
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
		Return drRow
	End Function

	''' <summary>
	''' Retrieves first row of the data row in the table
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection</param>
	''' <returns>
	''' <symbol ref="T:DsQuoteTenderEntry.QuoteTenderEntryRow">QuoteTenderEntryRow</symbol> of data.
	''' Returns null is no row found.
	''' </returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry
		Dim drRow As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry = Nothing
		Try
			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
			For Each spParam As SqlParameter In aspParams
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
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using dcCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				dcCommand.CommandTimeout = 15
				dcCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(dcCommand)
					Using dtTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry()
						daAdapter.Fill(dtTable)

						' Populate the DataRow
						If dtTable.Rows.Count > 0 Then
							drRow = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			Throw
		Catch ExcepError As Exception
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
		Return drRow
	End Function

	''' <summary>
	''' Retrieves first row of the data row in the table
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection</param>
	''' <param name="stTransaction">A valid SqlTransaction</param>
	''' <returns>
	''' <symbol ref="T:DsQuoteTenderEntry.QuoteTenderEntryRow">QuoteTenderEntryRow</symbol> of data.
	''' Returns null is no row found.
	''' </returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry
		Dim drRow As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry = Nothing
		Try
			' The ID filter is always applied; when no row has this ID the result is Nothing.
			Const strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] WHERE [ID] = @ID"
			Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				' AddWithValue types the parameter as int from the Integer argument.
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Using dtTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry()
						daAdapter.Fill(dtTable)

						' Populate the DataRow
						If dtTable.Rows.Count > 0 Then
							drRow = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			Throw
		Catch ExcepError As Exception
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
		Return drRow
	End Function

	''' <summary>
	''' Retrieves all rows from the table "QuoteTenderEntry"
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection</param>
	''' <param name="stTransaction">A valid SqlTransaction</param>
	''' <returns>A <symbol ref="T:DsQuoteTenderEntry.QuoteTenderEntryDataTable">QuoteTenderEntryDataTable</symbol> containing the data.</returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
		Try
			Const strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
			Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dtTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry()
					daAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			Throw
		Catch ExcepError As Exception
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
	End Function

	''' <summary>
	''' Retrieves all rows from the table "QuoteTenderEntry"
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection</param>
	''' <param name="stTransaction">A valid SqlTransaction</param>
	''' <returns>A <symbol ref="T:DsQuoteTenderEntry.QuoteTenderEntryDataTable">QuoteTenderEntryDataTable</symbol> containing the data.</returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
		Try
			' The sort order is checked before the command is built, so an invalid one throws here
			' without a query being sent.
			Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] ORDER BY " & CheckQuoteTenderEntryOrderBy(strOrderBy)
			Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dtTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry()
					daAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			Throw
		Catch ExcepError As Exception
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
	End Function

	''' <summary>
	''' Retrieves all rows from the table "QuoteTenderEntry" with a WHERE filter
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection</param>
	''' <param name="stTransaction">A valid SqlTransaction</param>
	''' <param name="aspParams">SQL parameters to query the recordset. e.g. @Param="value" (don't forget the @)</param>
	''' <returns>A <symbol ref="T:DsQuoteTenderEntry.QuoteTenderEntryDataTable">QuoteTenderEntryDataTable</symbol> containing the data.</returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
		Try
			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Every value is compared with =, strings included, as in the filtered GetDataRow.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using dcCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				dcCommand.CommandTimeout = 15
				dcCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(dcCommand)
					Dim dtTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry()
					daAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			Throw
		Catch ExcepError As Exception
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
	End Function

	''' <summary>
	''' Retrieves all rows from the table "QuoteTenderEntry" with a WHERE filter
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection</param>
	''' <param name="stTransaction">A valid SqlTransaction</param>
	''' <param name="aspParams">SQL parameters to query the recordset. e.g. @Param="value" (don't forget the @)</param>
	''' <returns>A <symbol ref="T:DsQuoteTenderEntry.QuoteTenderEntryDataTable">QuoteTenderEntryDataTable</symbol> containing the data.</returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
		Try
			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' ORDER BY has to follow the WHERE clause, so it is appended only after the filter is
			' complete.
			strSQL &= " ORDER BY " & CheckQuoteTenderEntryOrderBy(strOrderBy)

			Using dcCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				dcCommand.CommandTimeout = 15
				dcCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(dcCommand)
					Dim dtTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry()
					daAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			Throw
		Catch ExcepError As Exception
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
	End Function

	''' <summary>
	''' Retrieves all rows from the table "QuoteTenderEntry" with a WHERE filter
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection</param>
	''' <param name="stTransaction">A valid SqlTransaction</param>
	''' <param name="aspParams">SQL parameters to query the recordset. e.g. @Param="value" (don't forget the @)</param>
	''' <returns>A <symbol ref="T:DsQuoteTenderEntry.QuoteTenderEntryDataTable">QuoteTenderEntryDataTable</symbol> containing the data.</returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
		Try
			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				If TypeOf spParam.Value Is String Then
					' This uses the same rule as GetRecordLike: wildcards in string values act as
					' patterns, and other values use =.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using dcCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				dcCommand.CommandTimeout = 15
				dcCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(dcCommand)
					Dim dtTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry()
					daAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			Throw
		Catch ExcepError As Exception
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
	End Function

	''' <summary>
	''' Retrieves all rows from the table "QuoteTenderEntry" with a WHERE filter
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection</param>
	''' <param name="stTransaction">A valid SqlTransaction</param>
	''' <param name="aspParams">SQL parameters to query the recordset. e.g. @Param="value" (don't forget the @)</param>
	''' <returns>A <symbol ref="T:DsQuoteTenderEntry.QuoteTenderEntryDataTable">QuoteTenderEntryDataTable</symbol> containing the data.</returns>
	''' <exception cref="ApplicationException">An error occurs while retrieving rows from the data store.</exception>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
		Try
			Dim lstWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
			For Each spParam As SqlParameter In aspParams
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
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' Sorting applies to the rows left after the LIKE filter, and the same column-list
			' check guards the sort text.
			strSQL &= " ORDER BY " & CheckQuoteTenderEntryOrderBy(strOrderBy)

			Using dcCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				dcCommand.CommandTimeout = 15
				dcCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(dcCommand)
					Dim dtTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry()
					daAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch occExcep As Threading.ThreadAbortException
			Throw
		Catch ExcepError As Exception
			Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ExcepError.Message, ExcepError)
		End Try
	End Function

	''' <summary>
	''' Accepts a sort order only when it lists columns of the table "QuoteTenderEntry", each optionally followed by ASC or DESC
	''' </summary>
	Private Shared Function CheckQuoteTenderEntryOrderBy(ByVal strOrderBy As String) As String
		Dim astrColumns() As String = {"ID", "OrderID", "TenderID", "CreditCardExpiration", "CreditCardNumber", "CreditCardApprovalCode", "Amount", "RoundingError", "AccountHolder", "DBTimeStamp"}
		' An empty or blank part has no words and fails. That covers "" and a trailing comma as in
		' "Amount DESC,", so an empty sort order throws instead of producing a bare ORDER BY. A
		' null sort order fails at Split and reaches the caller as its ApplicationException.
		For Each strPart As String In strOrderBy.Split(","c)
			Dim astrWords() As String = strPart.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
			' Each part holds exactly one column and at most one direction. "Amount DESC, [ID]"
			' passes, while "Amount DESC NULLS" or "ID + 1" has too many words and is rejected.
			Dim blnValid As Boolean = astrWords.Length >= 1 AndAlso astrWords.Length <= 2
			If blnValid Then
				Dim strColumn As String = astrWords(0)
				' Brackets are stripped only for the name test, so "[Amount]" and "Amount" both
				' match. The bracketed form still reaches the SQL as written.
				If strColumn.Length > 1 AndAlso strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") Then
					strColumn = strColumn.Substring(1, strColumn.Length - 2)
				End If
				blnValid = False
				For Each strName As String In astrColumns
					' Matching ignores case, so "amount desc" is accepted.
					If String.Equals(strName, strColumn, StringComparison.OrdinalIgnoreCase) Then
						blnValid = True
					End If
				Next
			End If
			If blnValid AndAlso astrWords.Length = 2 Then
				blnValid = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
			End If
			If Not blnValid Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		Next
		' The caller's text is returned unchanged and pasted straight into the ORDER BY clause, so
		' every comma-separated part must pass the checks above. Nothing rewrites or quotes it
		' after this point.
		Return strOrderBy
	End Function

#End Region

End Class
