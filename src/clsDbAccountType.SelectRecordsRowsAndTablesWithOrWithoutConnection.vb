' Reads rows of the AccountType table into the typed clsDsAccountType, clsDtAccountType and
' clsDrAccountType classes, and every query selects the same eleven columns. Callers pass filters
' as SqlParameter objects, and each parameter's name without its '@' is taken as a column name.
' The loop turns each one into an equality test, or in the Like variants into a LIKE test for
' string values, and joins the tests with AND. GetRecord and GetRecordLike open and dispose their
' own connection from Settings.RmsConnectionString and return a DataSet; the other methods run on
' a connection the caller owns and return a table or its first row. The sort variants append a
' caller's ORDER BY text only after it passes a pattern check, and any failure other than a thread
' abort reaches the caller as an ApplicationException wrapping the original.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbAccountType

#Region " GetRecord "

	''' <summary>
	''' Returns a Typed DataSet
	''' </summary>
	''' <param name="aspParams">Parameters used to contrain the Select, will be combined with AND</param>
	''' <returns>clsDsAccountType</returns>
	''' <remarks></remarks>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType

		' Everything runs inside this Try, including the '@' check below. A bad parameter name
		' therefore reaches the caller as an ApplicationException wrapped in a second one by the
		' general Catch.
		Try

			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			Dim spParam As SqlParameter

			' Build the Where clause, if required, and specify the column names
			For Each spParam In aspParams
				' Each parameter must be named like "@Column". The name is reused both as the
				' column in the WHERE text and as the placeholder, so it must match a real
				' AccountType column or the server rejects the query.
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends of the name, so "@Code" yields "[Code] = @Code".
				' The value never enters the SQL text and is bound only through the parameter.
				lstParams.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
			Next
			' With no parameters the query stays unfiltered and returns the whole table. Two
			' parameters @Code and @HQID give " WHERE [Code] = @Code AND [HQID] = @HQID".
			If (lstParams.Count > 0) Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			' This overload owns its connection, and the Using block disposes it whether Fill
			' succeeds or throws.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					' The command may run for fifteen seconds before SqlClient raises a timeout,
					' which the general Catch then wraps.
					scCommand.CommandTimeout = 15
					' The caller's own SqlParameter objects are attached, so their names match the
					' placeholders built above one for one.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsResult As New clsDsAccountType
						' Rows go into the typed set's table named "AccountType". Returning from
						' inside the Using blocks still disposes the adapter, the command and the
						' connection.
						sdaAdapter.Fill(dsResult, "AccountType")
						Return dsResult
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eX As System.Threading.ThreadAbortException
			' A ThreadAbortException is rethrown unchanged instead of being wrapped, so callers
			' still see the abort itself.
			Throw
		Catch eX As Exception
			' Other errors become an ApplicationException whose message names the method and table
			' and whose InnerException is the original error.
			Throw New ApplicationException("clsDbAccountType.GetRecord: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

	''' <summary>
	''' Returns a Typed DataSet
	''' </summary>
	''' <param name="aspParams">Parameters used to contrain the Select. Strings values use LIKE otherwise = combined with AND</param>
	''' <returns>clsDsAccountType</returns>
	''' <remarks></remarks>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType

		Try

			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			Dim spParam As SqlParameter

			' Build the Where clause, if required, and specify the column names
			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values get LIKE, so the caller supplies any wildcards. For example,
				' @Description = "Cash%" gives "[Description] LIKE @Description" and matches every
				' description starting with Cash; a value without wildcards behaves much like
				' equality.
				If TypeOf (spParam.Value) Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					' Non-string values, including DBNull, get "=". Under standard ANSI null
					' handling, "= NULL" matches no rows.
					lstParams.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If
			Next
			If (lstParams.Count > 0) Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			' The connection is opened, used and disposed inside this method, exactly as in
			' GetRecord.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsResult As New clsDsAccountType
						sdaAdapter.Fill(dsResult, "AccountType")
						Return dsResult
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New ApplicationException("clsDbAccountType.GetRecord: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

#End Region

#Region " GetDataRow "

	''' <summary>
	''' Returns a Typed DataRow
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <returns>clsDrAccountType or null</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbAccountType.clsDrAccountType

		Try

			' There is no WHERE or ORDER BY, so the row returned below is whichever row the server
			' happens to send first.
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"

			' The caller's connection is used here but never closed or disposed. If it is closed,
			' SqlDataAdapter.Fill opens it and closes it again afterwards.
			Using scSelect As New SqlCommand(strSQL, scConnection)
				scSelect.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scSelect)
					Using dtResult As New clsDtAccountType
						sdaAdapter.Fill(dtResult)
						' Only the first row is handed back; an empty result falls through to
						' Nothing.
						If dtResult.Rows.Count > 0 Then Return dtResult.Rows(0)
					End Using
				End Using
			End Using

			' Nothing signals that the table has no rows at all.
			Return Nothing

		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataRow: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

	''' <summary>
	''' Returns a Typed DataRow
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">Parameters used to contrain the Select, will be combined with AND</param>
	''' <returns>clsDrAccountType or null</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountType.clsDrAccountType

		Try

			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			Dim spParam As SqlParameter

			' Build the Where clause, if required, and specify the column names
			For Each spParam In aspParams
				' Same naming rule as GetRecord: the parameter name, minus '@', is the column it
				' filters.
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParams.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
			Next
			If (lstParams.Count > 0) Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using scSelect As New SqlCommand(strSQL, scConnection)
				scSelect.CommandTimeout = 15
				scSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scSelect)
					Using dtResult As New clsDtAccountType
						sdaAdapter.Fill(dtResult)
						' When several rows satisfy the AND filter, only the first is returned and
						' the rest are discarded.
						If dtResult.Rows.Count > 0 Then Return dtResult.Rows(0)
					End Using
				End Using
			End Using

			' Nothing when no row satisfies every parameter, or when an empty filter meets an
			' empty table.
			Return Nothing

		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataRow: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

	''' <summary>
	''' Returns a Typed DataRow
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">Parameters used to contrain the Select. Strings values use LIKE otherwise = combined with AND</param>
	''' <returns>clsDrAccountType or null</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountType.clsDrAccountType

		Try

			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			Dim spParam As SqlParameter

			' Build the Where clause, if required, and specify the column names
			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Strings use LIKE, as in GetRecordLike. A pattern can match many rows, but only
				' the first one comes back.
				If TypeOf (spParam.Value) Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If
			Next
			If (lstParams.Count > 0) Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using scSelect As New SqlCommand(strSQL, scConnection)
				scSelect.CommandTimeout = 15
				scSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scSelect)
					Using dtResult As New clsDtAccountType
						sdaAdapter.Fill(dtResult)
						If dtResult.Rows.Count > 0 Then Return dtResult.Rows(0)
					End Using
				End Using
			End Using

			' Nothing when no row matches all the tests.
			Return Nothing

		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataRow: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

	''' <summary>
	''' Returns a Typed DataRow
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="intID">Int32</param>
	''' <returns>clsDrAccountType or null</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDbAccountType.clsDrAccountType

		Try

			' The WHERE clause is fixed on [ID], so no name check or clause building is needed
			' here.
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID"

			Using scSelect As New SqlCommand(strSQL, scConnection)
				scSelect.CommandTimeout = 15
				' AddWithValue infers an Int32 SQL type from intID, matching a numeric ID column
				' without any conversion in the query text.
				scSelect.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scSelect)
					Using dtResult As New clsDtAccountType
						sdaAdapter.Fill(dtResult)
						If dtResult.Rows.Count > 0 Then Return dtResult.Rows(0)
					End Using
				End Using
			End Using

			' Nothing when no row has that ID.
			Return Nothing

		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataRow: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

#End Region

#Region " GetDataTable "

	''' <summary>
	''' Returns a Typed DataTable
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <returns>clsDtAccountType</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbAccountType.clsDtAccountType

		Try

			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"

			Using scSelect As New SqlCommand(strSQL, scConnection)
				scSelect.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scSelect)
					' The table is not in a Using block, so it survives the return and belongs to
					' the caller. A query with zero rows yields an empty table, not Nothing.
					Dim dtResult As New clsDtAccountType
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using

		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

	''' <summary>
	''' Returns a Typed DataTable
	''' </summary>
	''' <param name="strOrderBy">String</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <returns>clsDtAccountType</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbAccountType.clsDtAccountType

		Try

			' The ORDER BY text is appended to the SQL verbatim rather than bound as a parameter,
			' so it must first match this pattern. The pattern accepts one or more comma-separated
			' columns, each plain or in brackets (word characters and spaces), optionally
			' dot-qualified, each with an optional ASC or DESC, in any letter case. "[Description]
			' DESC, ID" passes; text containing a semicolon, quote or parenthesis fails and
			' throws.
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

			' Sorting happens on the server, so the DataTable's rows arrive already in this order.
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] ORDER BY " & strOrderBy

			Using scSelect As New SqlCommand(strSQL, scConnection)
				scSelect.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scSelect)
					Dim dtResult As New clsDtAccountType
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using

		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

	''' <summary>
	''' Returns a Typed DataTable
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">Parameters used to contrain the Select, will be combined with AND</param>
	''' <returns>clsDtAccountType</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountType.clsDtAccountType

		Try

			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			Dim spParam As SqlParameter

			' Build the Where clause, if required, and specify the column names
			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Each parameter becomes an equality test on the column of the same name; all
				' tests must hold for a row to be returned.
				lstParams.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
			Next
			If (lstParams.Count > 0) Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using scSelect As New SqlCommand(strSQL, scConnection)
				scSelect.CommandTimeout = 15
				scSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scSelect)
					' The caller receives the filled table, which is empty when nothing matches.
					Dim dtResult As New clsDtAccountType
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using

		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

	''' <summary>
	''' Returns a Typed DataTable
	''' </summary>
	''' <param name="strOrderBy">String</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">Parameters used to contrain the Select, will be combined with AND</param>
	''' <returns>clsDtAccountType</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountType.clsDtAccountType

		Try

			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			Dim spParam As SqlParameter

			' Build the Where clause, if required, and specify the column names
			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParams.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
			Next
			' The WHERE clause is added first because T-SQL requires it before ORDER BY.
			If (lstParams.Count > 0) Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			' The sort check runs after the WHERE text is built but before anything is sent, so a
			' rejected sort string never reaches the server.
			If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			' Appended last, giving for example "... WHERE [HQID] = @HQID ORDER BY [Code]".
			strSQL &= " ORDER BY " & strOrderBy

			Using scSelect As New SqlCommand(strSQL, scConnection)
				scSelect.CommandTimeout = 15
				scSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scSelect)
					Dim dtResult As New clsDtAccountType
					sdaAdapter.Fill(dtResult)
					Return dtResult
				End Using
			End Using

		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

	''' <summary>
	''' Returns a Typed DataTable
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">Parameters used to contrain the Select. Strings values use LIKE otherwise = combined with AND</param>
	''' <returns>clsDtAccountType</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountType.clsDtAccountType

		Try

			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
			Dim spParam As SqlParameter

			' Build the Where clause, if required, and specify the column names
			For Each spParam In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Strings get LIKE and other values get "=", so mixing @Description = "%Card%"
				' with @HQID = 0 gives "[Description] LIKE @Description AND [HQID] = @HQID".
				If TypeOf (spParam.Value) Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If
			Next
			If (lstParams.Count > 0) Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using scSelect As New SqlCommand(strSQL, scConnection)
				scSelect.CommandTimeout = 15
				scSelect.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scSelect)
					Dim dtResult As New clsDtAccountType
					sdaAdapter.Fill(dtResult)
					' The returned table may hold many rows, since string parameters match
					' patterns rather than single values.
					Return dtResult
				End Using
			End Using

		Catch eX As System.Threading.ThreadAbortException
			Throw
		Catch eX As Exception
			Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & eX.Message, eX)
		End Try

	End Function

#End Region

End Class
