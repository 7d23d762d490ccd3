' Reads rows of the DropPayout table from SQL Server into typed containers: a clsDsDropPayout data
' set, or a clsDtDropPayout table for one method. Each reader opens its own connection from
' Settings.RmsConnectionString and runs one SELECT of the same ten columns with a 15-second
' timeout. It fills a new container through a SqlDataAdapter and returns it once the Using blocks
' have disposed of the adapter, command and connection. Filters come from a single ID or from
' SqlParameter arrays whose names, minus the '@', become column names in an AND-joined WHERE
' clause. Sort variants first pass the caller's ORDER BY text through CheckDropPayoutOrderBy, and
' any failure except a thread abort is rethrown as an ApplicationException that wraps the
' original.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDropPayout

#Region "  Constructors  "

#End Region

#Region "  Methods  "

#Region "  Sort Validation  "

	''' <summary>
	''' Columns accepted in a sort expression, matching the SELECT list used by every query below; a
	''' column added to the SELECT is not sortable until it is also listed here.
	''' </summary>
	Private Shared ReadOnly astrDropPayoutSortColumns() As String = {"ID", "StoreID", "BatchNumber", "Time", "CashierID", "Amount", "Comment", "Recipient", "DBTimeStamp", "ReasonCodeID"}

	''' <summary>
	''' Checks caller-supplied ORDER BY text before it is concatenated into SQL, since a sort clause
	''' cannot be passed as a parameter. It throws on the first bad part and otherwise returns the
	''' input unchanged. Example: "Time DESC, [Amount]" splits into "Time DESC" and " [Amount]",
	''' giving the words (Time, DESC) and ([Amount]) → Amount, so it passes; "Time DESC NULLS" has
	''' three words and is rejected.
	''' </summary>
	Private Shared Function CheckDropPayoutOrderBy(ByVal strOrderBy As String) As String
		Dim strPart As String
		Dim astrWords() As String
		Dim strColumn As String

		' Null, empty or whitespace-only text is rejected here; with Nothing, the message is just
		' the prefix.
		If (strOrderBy Is Nothing) OrElse (strOrderBy.Trim.Length = 0) Then
			Throw New ApplicationException("Invalid sort order: " + strOrderBy)
		End If
		' Each comma-separated part is checked on its own, so a trailing comma as in "ID," leaves
		' an empty part with zero words, which fails the length test below.
		For Each strPart In strOrderBy.Split(","c)
			' RemoveEmptyEntries makes repeated spaces harmless ("ID   ASC" gives two words), but
			' only spaces separate words, so a tab stays inside a word and the whitelist lookup
			' fails.
			astrWords = strPart.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
			If (astrWords.Length < 1) OrElse (astrWords.Length > 2) Then
				Throw New ApplicationException("Invalid sort order: " + strOrderBy)
			End If
			strColumn = astrWords(0)
			' Strips one pair of square brackets so "[Time]" matches "Time"; the length guard
			' leaves "[]" as it is, so it fails the lookup. The returned text still keeps the
			' brackets the caller wrote.
			If strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") AndAlso strColumn.Length > 2 Then
				strColumn = strColumn.Substring(1, strColumn.Length - 2)
			End If
			' Case-insensitive lookup, so "amount" and "AMOUNT" are both accepted.
			If Not Array.Exists(astrDropPayoutSortColumns, Function(s) String.Equals(s, strColumn, StringComparison.OrdinalIgnoreCase)) Then
				Throw New ApplicationException("Invalid sort order: " + strOrderBy)
			End If
			' An optional second word may only be ASC or DESC, in any letter case.
			If (astrWords.Length = 2) AndAlso Not (String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)) Then
				Throw New ApplicationException("Invalid sort order: " + strOrderBy)
			End If
		Next
		' The original string is returned, not a normalized one, so casing, spacing and brackets
		' reach the SQL exactly as the caller passed them.
		Return strOrderBy
	End Function

#End Region

#Region "  Get/Read Methods  "

	''' <summary>
	''' Returns a typed DataTable holding the rows whose ID equals intID, ordered by the validated
	''' sort expression. The table is filled directly rather than through a data set.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtDropPayout
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dtMain As clsDtDropPayout

		Try
			' The sort text is validated while the command string is built, before any connection
			' is opened, so a bad sort fails without a database round trip.
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] WHERE [ID] = @ID ORDER BY " + CheckDropPayoutOrderBy(strOrderBy)
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			' The Using block disposes of the connection even when Open or Fill throws; the
			' explicit Close below runs only on the success path.
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					' Fifteen seconds per command; a timeout surfaces as a SqlException and is
					' wrapped by the handler below.
					cmSql.CommandTimeout = 15
					' AddWithValue takes the SQL type from the Integer argument, so @ID is sent as
					' an int.
					cmSql.Parameters.AddWithValue("@ID", intID)
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dtMain = New clsDtDropPayout()
						daMain.Fill(dtMain)
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dtMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Callers see only ApplicationException; the driver or validation error remains
			' available as InnerException.
			Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns every row, unfiltered and unsorted, so row order is whatever the server returns.
	''' </summary>
	Friend Shared Overloads Function GetDataSet() As clsDsDropPayout
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						' Naming the table "DropPayout" directs the results into the data set's
						' table of that name, so all readers fill the same table.
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns every row, ordered by the validated sort expression.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsDropPayout
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] ORDER BY " + CheckDropPayoutOrderBy(strOrderBy)
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	Friend Shared Overloads Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsDropPayout
		Dim liWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			liWhere = New List(Of String)
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"
			For Each spParam In aspParams
				' The name must begin with '@' because it serves as both the SQL placeholder and
				' the source of the column name.
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				' Trim removes leading and trailing '@' characters; the rest of the name is placed
				' inside the brackets as written.
				liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
			Next
			' Conditions are joined with AND, so each extra parameter narrows the result.
			If (liWhere.Count > 0) Then strCommand += " WHERE " + String.Join(" AND ", liWhere.ToArray)
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					' The parameters are attached after the text is built, and their names are the
					' placeholders it contains, so each one binds by name.
					cmSql.Parameters.AddRange(aspParams)
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same filter as the parameter overload of GetDataSet, followed by the validated sort.
	''' Validation runs after the parameter names have been checked, so a bad name is reported
	''' before a bad sort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDropPayout
		Dim liWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			liWhere = New List(Of String)
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"
			For Each spParam In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
			Next
			If (liWhere.Count > 0) Then strCommand += " WHERE " + String.Join(" AND ", liWhere.ToArray)
			' ORDER BY must come after the WHERE clause, so it is appended last.
			strCommand += " ORDER BY " + CheckDropPayoutOrderBy(strOrderBy)
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	Friend Shared Overloads Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDropPayout
		Dim liWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			liWhere = New List(Of String)
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"
			For Each spParam In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				' The test looks at the runtime type of Value, so Nothing or DBNull gets "=". A
				' string without % or _ still goes through LIKE and matches only the whole value.
				If (TypeOf spParam.Value Is String) Then
					liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
				Else
					liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
				End If
			Next
			If (liWhere.Count > 0) Then strCommand += " WHERE " + String.Join(" AND ", liWhere.ToArray)
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' LIKE filter as in GetDataSetLike, with the validated sort appended after the WHERE clause.
	''' </summary>
	Friend Shared Overloads Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDropPayout
		Dim liWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			liWhere = New List(Of String)
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"
			For Each spParam In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				If (TypeOf spParam.Value Is String) Then
					liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
				Else
					liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
				End If
			Next
			If (liWhere.Count > 0) Then strCommand += " WHERE " + String.Join(" AND ", liWhere.ToArray)
			' The sort is checked only after every parameter name has passed.
			strCommand += " ORDER BY " + CheckDropPayoutOrderBy(strOrderBy)
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Filters on a single ID with the same query text as GetRecord(intID).
	''' </summary>
	Friend Shared Overloads Function GetDataSet(ByVal intID As Integer) As clsDsDropPayout
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] WHERE [ID] = @ID"
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddWithValue("@ID", intID)
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same query as GetDataTableSort, but the result is returned in a data set.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsDropPayout
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] WHERE [ID] = @ID ORDER BY " + CheckDropPayoutOrderBy(strOrderBy)
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddWithValue("@ID", intID)
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDropPayout.GetDataSet: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' When no row has the ID, the data set comes back with an empty table rather than Nothing, so
	''' callers check the row count.
	''' </summary>
	Friend Shared Overloads Function GetRecord(ByVal intID As Integer) As clsDsDropPayout
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] WHERE [ID] = @ID"
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddWithValue("@ID", intID)
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDropPayout.GetRecord: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Uses the same equality filter as GetDataSet with parameters. Nothing limits the result to
	''' one row, so a filter that matches several rows returns them all.
	''' </summary>
	Friend Shared Overloads Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsDropPayout
		Dim liWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			liWhere = New List(Of String)
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"
			For Each spParam In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
			Next
			If (liWhere.Count > 0) Then strCommand += " WHERE " + String.Join(" AND ", liWhere.ToArray)
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDropPayout.GetRecord: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' LIKE variant of GetRecord: string values are pattern-matched and other values are compared
	''' for equality. Several rows may come back.
	''' </summary>
	Friend Shared Overloads Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDropPayout
		Dim liWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strCommand As String
		Dim cnSql As SqlConnection
		Dim cmSql As SqlCommand
		Dim daMain As SqlDataAdapter
		Dim dsMain As clsDsDropPayout

		Try
			liWhere = New List(Of String)
			strCommand = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"
			For Each spParam In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
				End If
				If (TypeOf spParam.Value Is String) Then
					liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
				Else
					liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
				End If
			Next
			If (liWhere.Count > 0) Then strCommand += " WHERE " + String.Join(" AND ", liWhere.ToArray)
			cnSql = New SqlConnection(Settings.RmsConnectionString)
			Using (cnSql)
				cnSql.Open()
				cmSql = New SqlCommand(strCommand, cnSql)
				Using (cmSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					daMain = New SqlClient.SqlDataAdapter(cmSql)
					Using (daMain)
						dsMain = New clsDsDropPayout()
						daMain.Fill(dsMain, "DropPayout")
					End Using
				End Using
				cnSql.Close()
			End Using
			Return dsMain
		Catch tae As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The prefix names GetRecord so that failures from either record reader can be told
			' apart from the data-set readers in logs.
			Throw New ApplicationException("clsDbDropPayout.GetRecord: Error retrieving data from table ""DropPayout"": " + ex.Message, ex)
		End Try
	End Function

#End Region

#End Region

End Class
