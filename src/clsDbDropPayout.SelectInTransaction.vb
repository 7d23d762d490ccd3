' Reads rows of the DropPayout table through a caller-supplied SqlConnection and SqlTransaction,
' so each query runs inside that transaction and sees its uncommitted changes. Every method builds
' a SELECT of the same ten columns, optionally adds a WHERE clause and an ORDER BY clause, then
' fills a new clsDtDropPayout or clsDsDropPayout through a SqlDataAdapter with a 15-second command
' timeout. The ParamArray overloads derive each WHERE column from the parameter name minus its
' leading '@'. The Like variants compare String values with LIKE and all other values with '='.
' Errors other than ThreadAbortException come back wrapped in an ApplicationException that keeps
' the original as InnerException.
Option Explicit On
Option Strict On

Partial Friend NotInheritable Class clsDbDropPayout

#Region "Read DataRow, DataTable and DataSet"

	''' <summary>
	''' Returns the first row matching all the given parameters, or Nothing when none match. Because
	''' the query has no ORDER BY, which row comes first is up to SQL Server when several rows
	''' match.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
	 As clsDrDropPayout
		' Stays Nothing unless the fill produces at least one row, so callers must check for
		' Nothing.
		Dim drReturn As clsDrDropPayout = Nothing

		Try
			Dim strSQL As String
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlClient.SqlParameter
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], " & _
			 "[DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout]"
			For Each spParam In aspParams
				' Every parameter name must start with '@', because the same name is used both as
				' the placeholder and, with '@' trimmed, as the column name; a name without it
				' aborts the whole call through the outer catch.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " & _
				 "Parameter: " & spParam.ParameterName)
				' A String value is used as a LIKE pattern, so '%' and '_' in it act as wildcards.
				' For example, @Comment = "Refund%" gives "[Comment] LIKE @Comment" and matches
				' any comment starting with Refund.
				If TypeOf spParam.Value Is String Then
					lstWheres.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] LIKE " & spParam.ParameterName)
				Else
					' Any non-String value, such as an Integer @StoreID = 3, gives "[StoreID] =
					' @StoreID".
					lstWheres.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
				End If
			Next
			' With an empty ParamArray no WHERE is added, so the first row of the whole table is
			' returned. Several parameters are joined with AND, so a row must satisfy all of them.
			If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' CommandTimeout is in seconds; a query that runs longer fails with a
				' SqlException, which the catch below wraps.
				cmdSelect.CommandTimeout = 15
				' AddRange attaches the caller's own SqlParameter objects to this command. ADO.NET
				' lets a parameter belong to only one collection at a time, so callers should
				' build new parameters for each call.
				cmdSelect.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Using dtTable As New clsDtDropPayout
						daAdapter.Fill(dtTable)
						' Rows(0) is read only after the count check, so an empty result returns
						' Nothing rather than throwing.
						If dtTable.Rows.Count > 0 Then drReturn = CType(dtTable.Rows(0), clsDrDropPayout)
					End Using
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			' Rethrown as is, so a thread abort is not wrapped into the ApplicationException
			' below.
			Throw

		Catch eExcept As Exception
			' Wraps every other failure, including the missing-'@' check above, keeping the
			' original exception as InnerException for diagnosis.
			Throw New ApplicationException("clsDbDropPayout.GetDataRow: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Looks up the single row whose ID equals intID and returns it, or Nothing when no row has
	''' that ID.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer) _
	 As clsDrDropPayout
		Dim drReturn As clsDrDropPayout = Nothing

		Try
			Dim strSQL As String
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], " & _
			 "[Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout] " & _
			 "WHERE [ID] = @ID"
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Using dtTable As New clsDtDropPayout
						daAdapter.Fill(dtTable)
						' Only the first filled row is returned, and the temporary table is
						' disposed when the Using block ends.
						If dtTable.Rows.Count > 0 Then drReturn = CType(dtTable.Rows(0), clsDrDropPayout)
					End Using
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataRow: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Fills and returns a new table holding every DropPayout row, unfiltered and in no guaranteed
	''' order.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction) _
	 As clsDtDropPayout

		Dim dtReturn As clsDtDropPayout

		Try
			Dim strSQL As String
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], " & _
			 "[Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout]"
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					' The table is created inside the adapter's Using block but is not itself in a
					' Using, so it survives and the caller owns it.
					dtReturn = New clsDtDropPayout
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataTable: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dtReturn

	End Function

	''' <summary>
	''' Returns every row sorted by strOrderBy, which is pasted verbatim after "ORDER BY". It must
	''' be a valid column list for the DropPayout table; an empty string leaves "ORDER BY" bare and
	''' the query fails.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction) _
	 As clsDtDropPayout

		Dim dtReturn As clsDtDropPayout

		Try
			Dim strSQL As String
			' Only the order text varies here; there is no WHERE clause, so the full table is
			' returned.
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], " & _
			 "[Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout] " & _
			 "ORDER BY " & strOrderBy
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtDropPayout
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataTable: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dtReturn

	End Function

	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
	  As clsDtDropPayout
		Dim dtReturn As clsDtDropPayout

		Try
			Dim strSQL As String
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlClient.SqlParameter
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], " & _
			 "[Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " & _
				 "Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends of the name, so "@CashierID" becomes the column
				' "[CashierID]" compared to the placeholder "@CashierID".
				lstWheres.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
			Next
			' An empty ParamArray leaves no WHERE, making this call return the same rows as the
			' unfiltered overload.
			If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtDropPayout
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataTable: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Combines the equality filter of the ParamArray overload with a caller-supplied sort order.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
	  As clsDtDropPayout
		Dim dtReturn As clsDtDropPayout

		Try
			Dim strSQL As String
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlClient.SqlParameter
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], " & _
			 "[Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " & _
				 "Parameter: " & spParam.ParameterName)
				lstWheres.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
			Next
			If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			' ORDER BY is appended after the optional WHERE, because SQL requires that order. For
			' example, with one parameter the query ends "WHERE [StoreID] = @StoreID ORDER BY
			' [Time] DESC".
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtDropPayout
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataTable: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Like GetDataRowLike, but returns every matching row in a new table instead of only the
	''' first.
	''' </summary>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
	  As clsDtDropPayout
		Dim dtReturn As clsDtDropPayout

		Try
			Dim strSQL As String
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlClient.SqlParameter
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], " & _
			  "[Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " & _
				 "Parameter: " & spParam.ParameterName)
				' Pattern versus equality is chosen by each value's runtime type. A date or
				' numeric value always gets '=', and only String values get LIKE.
				If TypeOf spParam.Value Is String Then
					lstWheres.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWheres.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
				End If
			Next
			' Conditions are ANDed. For example, @StoreID = 3 and @Comment = "%void%" give
			' "[StoreID] = @StoreID AND [Comment] LIKE @Comment".
			If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtDropPayout
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataTable: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Pattern filtering as in GetDataTableLike, followed by the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
	  As clsDtDropPayout
		Dim dtReturn As clsDtDropPayout

		Try
			Dim strSQL As String
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlClient.SqlParameter
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], " & _
			  "[Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " & _
				 "Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstWheres.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] LIKE " & spParam.ParameterName)
				Else
					lstWheres.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			' strOrderBy is appended whether or not any WHERE was built, so it must never be
			' empty.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtDropPayout
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataTable: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dtReturn
	End Function

	''' <summary>
	''' Returns a table rather than a single row for the given ID, so callers get an empty table
	''' instead of Nothing when the ID is absent.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer) _
	 As clsDtDropPayout

		Dim dtReturn As clsDtDropPayout

		Try
			Dim strSQL As String
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
			 "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout] " & _
			 "WHERE [ID] = @ID"
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtDropPayout
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataTable: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dtReturn
	End Function

#Disable Warning BC42301 ' Adding a blank line after each line of XML comments.
	''' <summary>
	''' Gets a data table of drop/payout transactions with the given ID, ordered by the parameter string.
	''' </summary>
	''' <param name="strOrderBy">String containing a prepped version of the intended ORDER BY clause (eg. 
	''' &quot;[Time] DESC, [CashierID]&quot;. If the calling code is being driven with user inputs, ensure the column 
	''' names are converted into known strings and DO NOT PASS LIVE USER INPUT INTO THIS STRING.</param>
	''' <param name="scConnection">Connection</param>
	''' <param name="stTransaction">Transaction</param>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer) _
	 As clsDtDropPayout


		Dim dtReturn As clsDtDropPayout

		Try
			Dim strSQL As String
			' The ID is passed as a parameter while the order text is concatenated, so only
			' strOrderBy goes into the SQL unparameterized.
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
			 "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout] " & _
			 "WHERE [ID] = @ID " & _
			 "ORDER BY " & strOrderBy

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				' @ID must be added before Fill runs, because the placeholder in the WHERE clause
				' has no value until then.
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					dtReturn = New clsDtDropPayout
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataTable: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dtReturn
	End Function
#Enable Warning BC42301 ' Adding a blank line after each line of XML comments.

	''' <summary>
	''' Fills a new typed DataSet with every DropPayout row, using the same unfiltered query as
	''' GetDataTable.
	''' </summary>
	Friend Overloads Shared Function GetDataSet( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction) _
	 As clsDsDropPayout
		Dim dsReturn As clsDsDropPayout

		Try
			Dim strSQL As String
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], " & _
			 "[Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout]"
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					dsReturn = New clsDsDropPayout
					' Passing "DropPayout" makes the adapter fill the DataSet table with that
					' name, or create it if the DataSet has none.
					daAdapter.Fill(dsReturn, "DropPayout")
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dsReturn
	End Function

#Disable Warning BC42301 ' Adding a blank line after each line of XML comments.
	''' <summary>
	''' Returns a data set of drop/payout records sorted
	''' </summary>
	''' <param name="strOrderBy">String containing a prepped version of the intended ORDER BY clause (eg. 
	''' &quot;[Time] DESC, [CashierID]&quot;. If the calling code is being driven with user inputs, ensure the column 
	''' names are converted into known strings and DO NOT PASS LIVE USER INPUT INTO THIS STRING.</param>
	''' <param name="scConnection">scConnection</param>
	''' <param name="stTransaction">Transaction</param>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction) _
	 As clsDsDropPayout

		Dim dsReturn As clsDsDropPayout

		Try
			Dim strSQL As String
			' strOrderBy follows the FROM clause directly because there is no WHERE here.
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], " & _
			 "[Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout] " & _
			 "ORDER BY " & strOrderBy
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					dsReturn = New clsDsDropPayout
					' The rows land in the "DropPayout" table of the new DataSet in the requested
					' order.
					daAdapter.Fill(dsReturn, "DropPayout")
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dsReturn
	End Function
#Enable Warning BC42301 ' Adding a blank line after each line of XML comments.


	''' <summary>
	''' DataSet version of the equality-filter overload. String values are compared with '=', not
	''' LIKE, and an empty ParamArray returns the whole table.
	''' </summary>
	Friend Overloads Shared Function GetDataSet( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
	  As clsDsDropPayout
		Dim dsReturn As clsDsDropPayout

		Try
			Dim strSQL As String
			Dim lstWheres As New List(Of String)
			Dim spParam As SqlClient.SqlParameter
			strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], " & _
			 "[Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] " & _
			 "FROM [DropPayout]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " & _
				 "Parameter: " & spParam.ParameterName)
				' Each name becomes "[Column] = @Column"; a name that is not a real column makes
				' the query fail, and that failure is wrapped below.
				lstWheres.Add("[" & spParam.ParameterName.Trim(New Char() {CChar("@")}) & "] = " & spParam.ParameterName)
			Next
			If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					dsReturn = New clsDsDropPayout
					' The filtered rows are placed in the DataSet's "DropPayout" table, and the
					' DataSet is returned to the caller, who owns it.
					daAdapter.Fill(dsReturn, "DropPayout")
				End Using
			End Using

		Catch eExcept As System.Threading.ThreadAbortException
			Throw

		Catch eExcept As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: " & _
			 "Error retrieving data from table ""DropPayout"": " & _
			 eExcept.Message, eExcept)

		End Try
		Return dsReturn
	End Function

#End Region

End Class
