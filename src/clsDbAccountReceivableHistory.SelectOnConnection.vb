' Runs read-only queries against the AccountReceivableHistory table. Every method starts from the
' same sixteen-column SELECT and differs only in its filter, in the ORDER BY text it appends, and
' in whether the rows land in a typed table or a typed data set. The filtered variants turn each
' SqlParameter name into a column condition, join the conditions with AND, and attach the same
' parameters to the command, so values reach the server as parameters rather than as SQL text. The
' caller supplies the connection, and SqlDataAdapter.Fill opens it if it is closed and closes it
' again afterwards. Every method uses a 15-second command timeout, wraps failures in
' ApplicationException and lets ThreadAbortException pass through unwrapped.
Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountReceivableHistory

	'''<summary>Retrieve all rows from the table AccountReceivableHistory.</summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtAccountReceivableHistory

		' Any failure inside this block, including a bad ORDER BY clause, comes out as an
		' ApplicationException whose inner exception is the original error.
		Try
			' strOrderBy is appended verbatim, so it must be valid ORDER BY text such as "[Date]
			' DESC, [ID]". An empty string leaves a bare "ORDER BY", which the server rejects, and
			' that error reaches the caller wrapped.
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory] " & _
		"ORDER BY " & strOrderBy

			' The command and adapter are disposed on return, but the connection is not, because
			' the caller owns it.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' Limits execution to 15 seconds; a timeout surfaces as a SqlException that the
				' catch below wraps.
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory
					' Fill adds one row per result row. When nothing matches, the returned table
					' is empty rather than Nothing.
					sdaAdapter.Fill(dtAccountReceivableHistory)
					Return dtAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			' This handler comes ahead of the general handler so that a thread abort is rethrown
			' as itself instead of being wrapped in ApplicationException.
			Throw
		Catch excError As Exception
			' Keeps the original exception as InnerException so callers can still inspect the
			' SqlException details.
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve specific rows from the table AccountReceivableHistory.</summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtAccountReceivableHistory

		Try
			' Collects one condition string per parameter; they are joined with AND after the
			' loop.
			Dim alstConditions As New List(Of String)
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory]"

			' Each parameter name, minus its '@', doubles as the column name. For example,
			' "@StoreID" with value 3 yields "[StoreID] = @StoreID". Trim removes every leading
			' and trailing '@'.
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Rejected before any SQL is sent. Because this throw sits inside the Try, the
				' caller receives it wrapped again in the general ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' An empty ParamArray adds no WHERE clause and returns every row. Two parameters give
			' "WHERE [StoreID] = @StoreID AND [CashierID] = @CashierID".
			If (alstConditions.Count > 0) Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' Attaches the caller's parameter objects themselves, so the names in the
				' generated conditions resolve to these values.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory
					sdaAdapter.Fill(dtAccountReceivableHistory)
					Return dtAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve specific rows from the table AccountReceivableHistory.</summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtAccountReceivableHistory

		Try
			' Builds the same conditions as the unsorted equality filter; only the trailing ORDER
			' BY differs.
			Dim alstConditions As New List(Of String)
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory]"

			' Conditions are built from parameter names only, so a parameter name that is not a
			' column name makes the query fail on the server.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (alstConditions.Count > 0) Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			' Must come after the WHERE clause, because SQL requires WHERE before ORDER BY;
			' strOrderBy is used verbatim.
			strSQL &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' The parameter names here must match the ones written into the conditions above,
				' since both are taken from the same objects.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory
					sdaAdapter.Fill(dtAccountReceivableHistory)
					Return dtAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve specific rows from the table AccountReceivableHistory.  String parameter values are used in a LIKE comparison.</summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtAccountReceivableHistory

		Try
			' Conditions here use LIKE for string values and = for everything else.
			Dim alstConditions As New List(Of String)
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' A string value is matched with LIKE, so the caller puts any wildcards in the
				' value, for example "%refund%" on @Comment. A value of Nothing or DBNull is not a
				' String and takes the = branch, and under the default ANSI_NULLS setting =
				' against NULL matches no rows.
				If TypeOf spParam.Value Is String Then
					alstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Numbers, dates and other non-string values are compared exactly.
					alstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters the query returns the whole table, exactly as the unfiltered
			' overload does.
			If (alstConditions.Count > 0) Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' The parameters keep the types their values were created with, so a string
				' compared with LIKE is sent as a string.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory
					sdaAdapter.Fill(dtAccountReceivableHistory)
					Return dtAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve specific rows from the table AccountReceivableHistory.  String parameter values are used in a LIKE comparison.</summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtAccountReceivableHistory

		Try
			' Same LIKE-or-equality conditions as the unsorted variant, followed by the caller's
			' ORDER BY text.
			Dim alstConditions As New List(Of String)
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice between LIKE and = depends on each parameter's runtime value, not on
				' its declared SqlDbType.
				If TypeOf spParam.Value Is String Then
					alstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (alstConditions.Count > 0) Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			' Appended after the optional WHERE clause; an empty strOrderBy produces invalid SQL
			' here as well.
			strSQL &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' Parameters are attached after the SQL text is final; the conditions refer to
				' them only by name.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory
					sdaAdapter.Fill(dtAccountReceivableHistory)
					Return dtAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve a specific row from the table AccountReceivableHistory.</summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtAccountReceivableHistory

		' Looks up rows by the ID column alone, using a fixed parameter name rather than a
		' ParamArray.
		Try
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory] WHERE [ID] = @ID"

			' The same 15-second timeout and disposal pattern as the other lookups.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' AddWithValue infers the parameter type from the Integer argument, so @ID is sent
				' as an int.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory
					sdaAdapter.Fill(dtAccountReceivableHistory)
					' If no row has this ID, the table comes back empty rather than as Nothing.
					Return dtAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve a specific row from the table AccountReceivableHistory.</summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtAccountReceivableHistory

		Try
			' Filters on ID and then appends the caller's sort text after the fixed WHERE clause.
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory] WHERE [ID] = @ID" & _
		" ORDER BY " & strOrderBy

			' The caller's connection is used as it is, without being opened or closed here.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' Only @ID is bound, and strOrderBy is plain text, so it cannot reference
				' parameters.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory
					sdaAdapter.Fill(dtAccountReceivableHistory)
					Return dtAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve all rows from the table AccountReceivableHistory.</summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsAccountReceivableHistory

		' Returns a typed data set instead of a typed table. The query and the error wrapping
		' match the table-returning overloads.
		Try
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory]"
			' No filter and no sort, so every row comes back in whatever order the server chooses.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsAccountReceivableHistory As New clsDsAccountReceivableHistory
					' The rows go into the data set's table named "AccountReceivableHistory"; Fill
					' creates a table of that name if the data set does not already hold one.
					sdaAdapter.Fill(dsAccountReceivableHistory, "AccountReceivableHistory")
					Return dsAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve all rows from the table AccountReceivableHistory.</summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsAccountReceivableHistory

		' Data-set form of the sorted full-table query.
		Try
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory] ORDER BY " & strOrderBy

			' The 15-second timeout covers the whole query, sort included.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsAccountReceivableHistory As New clsDsAccountReceivableHistory
					' Uses the same target table name as the other data-set overloads, so callers
					' can read the result through the same table.
					sdaAdapter.Fill(dsAccountReceivableHistory, "AccountReceivableHistory")
					Return dsAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve specific rows from the table AccountReceivableHistory.</summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsAccountReceivableHistory

		' Equality-filtered query returning a data set, built the same way as the table-returning
		' version.
		Try
			Dim alstConditions As New List(Of String)
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory]"

			' Each parameter adds one "[Column] = @Column" condition; a name without '@' aborts
			' before any query runs.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (alstConditions.Count > 0) Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' The parameter objects are bound to this command so that the names in the WHERE
				' clause resolve to their values.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsAccountReceivableHistory As New clsDsAccountReceivableHistory
					sdaAdapter.Fill(dsAccountReceivableHistory, "AccountReceivableHistory")
					Return dsAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve specific rows from the table AccountReceivableHistory.</summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsAccountReceivableHistory

		' Equality filter followed by the caller's ORDER BY text, with the result returned in a
		' data set.
		Try
			Dim alstConditions As New List(Of String)
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (alstConditions.Count > 0) Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			' The sort is appended only after any WHERE clause, whether or not there is one.
			strSQL &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsAccountReceivableHistory As New clsDsAccountReceivableHistory
					' Loaded into the "AccountReceivableHistory" table of the typed data set, in
					' the order set by strOrderBy.
					sdaAdapter.Fill(dsAccountReceivableHistory, "AccountReceivableHistory")
					Return dsAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

	'''<summary>Retrieve specific rows from the table AccountReceivableHistory.  String parameter values are used in a LIKE comparison.</summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsAccountReceivableHistory

		' LIKE-for-strings filter returning a data set; there is no sorted data-set form of this
		' query in this class.
		Try
			Dim alstConditions As New List(Of String)
			Dim strSQL As String = "SELECT " & _
				"[ID], " & _
				"[StoreID], " & _
				"[AccountReceivableID], " & _
				"[BatchNumber], " & _
				"[Amount], " & _
				"[PaymentID], " & _
				"[Comment], " & _
				"[CashierID], " & _
				"[Date], " & _
				"[DBTimeStamp], " & _
				"[HistoryType], " & _
				"[TransferArID], " & _
				"[ReasonCodeID], " & _
				"[RemoteStoreID], " & _
				"[RemotePaymentID], " & _
				"[MRSUploaded] " & _
			"FROM [AccountReceivableHistory]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The runtime type of the value decides between LIKE and =, as in the
				' table-returning LIKE overloads.
				If TypeOf spParam.Value Is String Then
					alstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (alstConditions.Count > 0) Then
				strSQL &= " WHERE " & Join(alstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' The caller's parameters supply both the LIKE patterns and the exact-match
				' values.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsAccountReceivableHistory As New clsDsAccountReceivableHistory
					sdaAdapter.Fill(dsAccountReceivableHistory, "AccountReceivableHistory")
					' An empty result still returns a data set whose target table holds no rows.
					Return dsAccountReceivableHistory
				End Using
			End Using
		Catch excError As System.Threading.ThreadAbortException
			Throw
		Catch excError As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & excError.Message, excError)
		End Try
	End Function

End Class
