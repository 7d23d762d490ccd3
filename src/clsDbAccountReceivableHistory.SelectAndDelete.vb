' Reads, filters and deletes rows of the AccountReceivableHistory table through ADO.NET. The
' select methods share one fixed column list and turn each SqlParameter into a WHERE term whose
' column is the parameter name without its '@'. They attach the same parameters to the command and
' fill a typed DataSet or table. The lookup methods filter an already loaded typed table in memory
' instead of querying the server. Methods taking a connection and transaction use them as given,
' while Delete(intID) and GetAccountReceivableHis open their own connection from
' modDeclarations.Settings.RmsConnectionString. Failures are rewrapped in an ApplicationException
' naming the table, and most methods let a thread abort pass unchanged.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbAccountReceivableHistory

#Region "Public Subs/Functions for getting Typed DataSets"
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivableHistory

		Dim lstWhere As List(Of String)
		Dim strSQL As String
		Try
			lstWhere = new List(Of string)()
			strSQL = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
			For Each spParam As SqlParameter In aspParams
				' The parameter name doubles as the column name, so it must start with '@', which
				' Trim then removes; '@StoreID' yields [StoreID].
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is string Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " + spParam.ParameterName)
				End If
			Next
			' Terms are joined with AND, and WHERE is left out when there are none so the
			' statement stays valid.
			If lstWhere.Count > 0 Then
				strSQL += " WHERE " + Join(lstWhere.ToArray(), " AND ")
			End If

			'Only column names, brackets, commas and sort directions are allowed in the sort clause
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
				Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
			End If

			' strOrderBy is pasted into the SQL text rather than bound as a parameter, which is
			' why it must first match the pattern above; '[Date] DESC, ID' passes, while any text
			' with a semicolon or quote is rejected.
			strSQL = strSQL & " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Queries give up after 15 seconds instead of the 30-second default.
				scCommand.CommandTimeout = 15
				' The caller's parameter objects are added to this command, and because the WHERE
				' text uses the same names their values bind by name.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					Dim ds As New clsDsAccountReceivableHistory()
					' Rows go into the DataSet table named AccountReceivableHistory, the same name
					' the typed table's constructor assigns.
					sdaAdapter.Fill(ds, "AccountReceivableHistory")

					Return ds

				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown as is, so it is not wrapped by the handler below.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fetches the row whose ID equals intID as a typed DataSet; the table is simply empty when no
	''' row has that ID.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsAccountReceivableHistory

		Dim strSQL As String
		Try
			strSQL = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					Dim ds As New clsDsAccountReceivableHistory()
					sdaAdapter.Fill(ds, "AccountReceivableHistory")

					Return ds

				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Runs the same query and returns the same result as GetDataSet(intID); only the method name
	''' in the error message differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsAccountReceivableHistory

		Dim strSQL As String
		Try
			strSQL = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					Dim ds As New clsDsAccountReceivableHistory()
					sdaAdapter.Fill(ds, "AccountReceivableHistory")

					Return ds

				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetRecord: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Exact-match version of GetRecordLike: every parameter, strings included, becomes an equality
	''' term, and no ORDER BY is added, so row order is left to the server.
	''' </summary>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivableHistory

		Dim lstWhere As List(Of String)
		Dim strSQL As String
		Try
			lstWhere = new List(Of string)()
			strSQL = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " + spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL += " WHERE " + Join(lstWhere.ToArray(), " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					Dim ds As New clsDsAccountReceivableHistory()
					sdaAdapter.Fill(ds, "AccountReceivableHistory")

					Return ds

				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetRecord: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Filters the same way as GetDataSetLikeSort, without the sort clause.
	''' </summary>
	Friend Shared Function GetRecordLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivableHistory

		Dim lstWhere As List(Of String)
		Dim strSQL As String
		Try
			lstWhere = new List(Of string)()
			strSQL = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is string Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " + spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL += " WHERE " + Join(lstWhere.ToArray(), " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)

					Dim ds As New clsDsAccountReceivableHistory()
					sdaAdapter.Fill(ds, "AccountReceivableHistory")

					Return ds

				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetRecord: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "Public Subs/Functions for deleting data"
	''' <summary>
	''' Deletes the row with ID intID on a connection this method opens and disposes itself, so it
	''' cannot join a caller's transaction. No error is raised when no row has that ID.
	''' </summary>
	Friend Shared Sub Delete(ByVal intID As Integer)

		Dim strSQL As String
		Try
			strSQL = "DELETE FROM [AccountReceivableHistory] WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.Delete: Error deleting data from table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Uses the caller's already open connection without a transaction. When a transaction is
	''' pending on that connection, use the overload below, since SqlClient rejects commands that
	''' are not given it.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

		Try
			Dim strSQL As String = "DELETE FROM [AccountReceivableHistory] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.Delete: Error deleting data from table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Runs inside the caller's transaction, so the delete commits or rolls back with the rest of
	''' that work.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

		Try
			Dim strSQL As String = "DELETE FROM [AccountReceivableHistory] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				scCommand.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.Delete: Error deleting data from table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try
	End Sub

#End Region

#Region "Public Subs/Functions for lookup up values in the table"
	''' <summary>
	''' Searches dtTable in memory instead of the database, building a DataTable.Select filter from
	''' the parameters and returning the first matching row, or Nothing when none match. Values are
	''' written into the filter as literals rather than bound, so each type is formatted to the
	''' expression syntax.
	''' </summary>
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtAccountReceivableHistory, ByVal ParamArray aspParams() As SqlParameter) As clsDrAccountReceivableHistory
		Dim lstWhere As List(Of String) = new List(Of String)()
		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					'Ok, need to escape any literals and wrap values with quotes to prevent SQL injection
					lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					' Booleans become the quoted text 'True' or 'False'.
					lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					' Dates are formatted with the invariant culture inside #...#, so the filter
					' text does not depend on the current culture.
					lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) + " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					' Numbers use invariant formatting so the decimal separator is always a point;
					' @Amount = 12.5 gives Amount = 12.5.
					lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) + " = {0}", spParam.Value))
				Else
					' Any other type has no literal form here and is rejected.
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' An empty parameter list produces an empty filter, which Select treats as matching
			' every row.
			Dim dtrResults As clsDrAccountReceivableHistory() = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray())), clsDrAccountReceivableHistory())

			If dtrResults Is Nothing OrElse dtrResults.Length = 0 Then Return Nothing

			Return dtrResults(0)

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.LookupDataRowFromTable: Error filtering data in table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Filters like LookupDataRowFromTable but copies every matching row into a new table of the
	''' same type, returned empty when nothing matches. ImportRow copies values and row state,
	''' leaving dtTable itself unchanged.
	''' </summary>
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtAccountReceivableHistory, ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivableHistory
		Dim lstWhere As New List(Of String)
		Try

			Dim dtNewTable As New clsDtAccountReceivableHistory()

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					'Ok, need to escape any literals and wrap values with quotes to prevent SQL injection
					lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) + " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) + " = {0}", spParam.Value))
				Else
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next

			Dim dtrResults As clsDrAccountReceivableHistory() = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray())), clsDrAccountReceivableHistory())

			If Not dtrResults Is Nothing Then
				For Each drToCopy As clsDrAccountReceivableHistory In dtrResults
					dtNewTable.ImportRow(drToCopy)
				Next
			End If

			Return dtNewTable

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.LookupDataTableFromTable: Error filtering data in table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "Public Subs/Functions for getting Typed Table"

	''' <summary>
	''' Loads rows matching all parameters by equality into a typed table, newest Date first, on a
	''' connection it opens itself; with no parameters it returns the whole table.
	''' </summary>
	Friend Shared Function GetAccountReceivableHis( _
	ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivableHistory

		Dim lstWhere As List(Of String)
		Dim strSQL As String
		Try
			lstWhere = new List(Of string)()
			strSQL = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " + spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL += " WHERE " + Join(lstWhere.ToArray(), " AND ")
			End If

			strSQL += " ORDER BY [Date] desc"

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dt As New clsDtAccountReceivableHistory()
						' With no table name given, Fill loads the rows straight into the typed
						' table.
						sdaAdapter.Fill(dt)
						Return dt
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch ex As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
