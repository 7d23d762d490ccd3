' Reads rows of the TenderEntry table over a caller-supplied SqlConnection and returns them either
' as a clsDtTenderEntry table or as a clsDsTenderEntry data set. Every method builds one SELECT
' over the same fixed column list. Depending on the method, it adds a WHERE clause built from the
' SqlParameter names and an ORDER BY checked by CheckOrderBy, then runs the query through a
' SqlDataAdapter with a 15 second timeout. In the Like variants, a parameter whose value is a
' String is compared with LIKE and every other parameter with equals. Any failure, including a
' rejected sort string, reaches the caller as an ApplicationException wrapping the original error,
' except a thread abort, which passes through unchanged.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTenderEntry

    '/-------------------------------------------------------------------

    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Accepts only a comma-separated list of word-character names, each optionally bracketed
        ' and optionally followed by ASC or DESC in any letter case. For example, "Amount DESC,
        ' [ID]" passes, while "Amount DESCENDING" fails because only a comma or the end may follow
        ' a name or direction. Since \w also covers digits, a bare ordinal such as "2 DESC" passes
        ' too. The Nothing test comes first because Regex.IsMatch throws on a null input.
        If (strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase)) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        ' The string is returned exactly as given, whitespace and brackets included, so callers
        ' append it straight after ORDER BY.
        Return strOrderBy
    End Function


    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry
        Try
            ' Collects one condition per parameter; they are later joined with AND, so a row must
            ' satisfy all of them.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam As SqlParameter In aspParams
                ' Only the leading '@' is checked. The name is otherwise placed into the SQL text
                ' as written, both as the bracketed column and as the placeholder, so it must
                ' match a real TenderEntry column or the server rejects the query.
                If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends, so "@TenderID" yields the condition "[TenderID]
                ' = @TenderID".
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With parameters "@StoreID" and "@TenderID", this appends " WHERE [StoreID] =
            ' @StoreID AND [TenderID] = @TenderID"; with none, no WHERE is added.
            If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' CheckOrderBy throws inside the Try, so a rejected sort string is rewrapped by the
            ' general Catch below, and no command is created or sent.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' CommandTimeout is in seconds; a query running longer raises a SqlException that
                ' ends up wrapped below.
                scCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached to this command. ADO.NET throws
                ' when a parameter already held by another command's collection is added, so
                ' callers should build fresh parameters for each call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A new typed table is created per call, so Fill never appends to rows left
                    ' from an earlier call.
                    Dim dt As New clsDtTenderEntry()
                    ' Fill opens scConnection if it is closed and closes it again afterwards; an
                    ' already open connection is left open. A query matching nothing returns an
                    ' empty table, not Nothing.
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            ' Placed before the general Catch because the first matching Catch wins; rethrowing
            ' keeps the abort from being turned into an ApplicationException.
            Throw
        Catch excError As Exception
            ' The original exception is kept as InnerException, and its message is appended so the
            ' cause shows without unwrapping.
            Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test is on the runtime type of Value, not on SqlDbType, so a parameter
                ' holding DBNull.Value or a number still uses equals even against a text column.
                If (TypeOf spParam.Value Is String) Then
                    ' Example: "@Description" with value "Cash%" gives "[Description] LIKE
                    ' @Description".
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and other non-String values use exact equality, e.g.
                    ' "@StoreID" with value 5 gives "[StoreID] = @StoreID".
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' This variant adds no ORDER BY, so without parameters the whole table comes back in
            ' whatever order the server produces.
            If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dt As New clsDtTenderEntry()
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Combines both behaviours: String-valued parameters match with LIKE, others with equals, and
    ''' the result is sorted by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Uses the same type test as GetDataTableLike, so the two methods stay consistent
                ' only if both are changed together.
                If (TypeOf spParam.Value Is String) Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' ORDER BY goes after the joined WHERE clause, which SQL requires; moving this line
            ' above the WHERE step would produce invalid SQL.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dt As New clsDtTenderEntry()
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Fetches rows whose [ID] equals intID; an ID with no row gives an empty table rather than an
    ''' error.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTenderEntry
        Try
            ' The text is a Const because nothing is appended. It names the same 27 columns in the
            ' same order as every other query here, so a schema change means updating every
            ' string.
            Const strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dt As New clsDtTenderEntry()
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Does the same lookup by ID as GetDataTable, with the rows sorted by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTenderEntry
        Try
            ' CheckOrderBy runs while this string is built, inside the Try, so a bad sort
            ' expression is wrapped by the general Catch like any query error.
            Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dt As New clsDtTenderEntry()
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


    '/-------------------------------------------------------------------

    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsTenderEntry
        ' Returns every row of TenderEntry, unfiltered and unsorted, in a new clsDsTenderEntry.
        Try
            Const strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim ds As New clsDsTenderEntry()
                    ' Rows go into the data set's table named "TenderEntry"; the adapter creates
                    ' that table if the data set does not already contain one by that name.
                    sdaAdapter.Fill(ds, "TenderEntry")
                    Return ds
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' Wraps errors the same way as the table methods, but names GetDataSet in the message.
            Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Returns the whole table sorted by strOrderBy; CheckOrderBy throws before any command exists
    ''' if the expression is rejected.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsTenderEntry
        Try
            Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim ds As New clsDsTenderEntry()
                    sdaAdapter.Fill(ds, "TenderEntry")
                    Return ds
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Data set counterpart of the equality filter: every parameter becomes an equality condition
    ''' joined with AND, and an empty parameter list returns the whole table unsorted.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' As in the table methods, these parameter objects now belong to this command's
                ' collection and cannot be attached to another command.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim ds As New clsDsTenderEntry()
                    ' A new data set is created per call, so Fill never appends to rows from an
                    ' earlier call.
                    sdaAdapter.Fill(ds, "TenderEntry")
                    Return ds
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Builds the same SQL as the ParamArray overload of GetDataTableSort; only the returned
    ''' container differs.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' Appended after the optional WHERE so the clause order stays SELECT, WHERE, ORDER BY.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim ds As New clsDsTenderEntry()
                    sdaAdapter.Fill(ds, "TenderEntry")
                    Return ds
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Data set form of GetDataTableLike: String-valued parameters use LIKE, all others use equals,
    ''' and no sort is applied.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' e.g. "@AccountHolder" with value "%son" matches holders ending in "son", while
                ' an Integer "@StoreID" falls to the equals branch.
                If (TypeOf spParam.Value Is String) Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim ds As New clsDsTenderEntry()
                    sdaAdapter.Fill(ds, "TenderEntry")
                    Return ds
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Data set form of GetDataTableLikeSort, combining LIKE and equality filters with a checked
    ''' sort expression.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If (TypeOf spParam.Value Is String) Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' With no parameters this yields "... FROM [TenderEntry] ORDER BY <expr>"; with one
            ' String parameter it yields "... WHERE [Description] LIKE @Description ORDER BY
            ' <expr>".
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim ds As New clsDsTenderEntry()
                    sdaAdapter.Fill(ds, "TenderEntry")
                    Return ds
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            ' Passes a thread abort through unchanged, as in the other methods.
            Throw
        Catch excError As Exception
            ' Wraps every other failure, including a rejected sort expression, with the original
            ' exception kept as InnerException.
            Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError)
        End Try
    End Function


End Class
