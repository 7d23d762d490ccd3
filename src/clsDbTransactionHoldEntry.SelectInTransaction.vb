' Reads rows of the TransactionHoldEntry table inside a connection and transaction that the caller
' supplies, and returns them as a typed table or a typed data set. Every method selects the same
' fixed column list. Each builds an optional WHERE clause, either from a single ID or from
' SqlParameters whose names double as column names, and the sort variants then append a checked
' ORDER BY text. The command is run through a SqlDataAdapter. Failures come back wrapped in an
' ApplicationException with the original as inner exception, while thread aborts pass through
' unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDtTransactionHoldEntry

        Try

            ' Holds one "[column] = @name" condition per parameter, in the order the parameters
            ' were passed.
            Dim arsWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

            For Each spParam In aspParams
                ' The parameter name is the only source of the column name, so a name without '@'
                ' is refused. This exception is raised inside the Try, so the Catch below wraps it
                ' again, and the caller sees it as the inner exception.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends of the name, so "@StoreID" gives "[StoreID] =
                ' @StoreID". The same name is then used both as the column and as the placeholder
                ' that the parameter binds to.
                arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Join puts " AND " only between conditions: a single condition gives "WHERE [A] =
            ' @A", and two give "WHERE [A] = @A AND [B] = @B".
            If arsWhere.Count > 0 Then strSql &= " WHERE " & Join(arsWhere.ToArray, " AND ")

            ' The command is enlisted in stTransaction, so the read runs inside the caller's
            ' transaction and sees rows that transaction has written but not yet committed. The
            ' connection belongs to the caller, and only the command and the adapter are disposed
            ' here.
            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                ' The timeout is in seconds; a query still running after 15 seconds fails and
                ' reaches the Catch below.
                scmCommand.CommandTimeout = 15

                ' The same parameter objects named in the WHERE text are attached, so each
                ' placeholder gets its value from the matching object.
                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    Dim dtData As New clsDtTransactionHoldEntry

                    ' The adapter fills the typed table by matching result column names to the
                    ' table's columns. When nothing matches the filter, the table is returned
                    ' empty.
                    sdaAdapter.Fill(dtData)

                    Return dtData

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A thread abort is rethrown as it is, so the general Catch below does not turn it
            ' into an ApplicationException.
            Throw

        Catch exError As Exception

            ' Any other failure, including the '@' check above, is wrapped with this method-family
            ' name and the original message, and the original is kept as the inner exception.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & exError.Message, exError)

        End Try

    End Function

    Friend Shared Function GetDataTableSort( _
ByVal strOrderBy As String, _
ByVal scConnection As SqlConnection, _
ByVal stTransaction As SqlTransaction, _
ByVal ParamArray aspParams As SqlParameter() _
) As clsDtTransactionHoldEntry

        Try

            Dim arsWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

            ' Applies the same '@' rule and the same equality condition as the unsorted filter, so
            ' the two methods return the same rows for the same parameters.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If arsWhere.Count > 0 Then strSql &= " WHERE " & Join(arsWhere.ToArray, " AND ")

            ' The order text is joined into the SQL as written, so only a comma-separated list of
            ' column names, each optionally bracketed or dotted and followed by ASC or DESC, is
            ' accepted. "[ID] DESC, [EntryKey]" passes. Any other word, or quotes, semicolons,
            ' dashes or parentheses, is refused before any SQL is built.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

            ' The ORDER BY is appended after the WHERE clause, which is the order SQL requires.
            strSql &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    Dim dtData As New clsDtTransactionHoldEntry

                    sdaAdapter.Fill(dtData)

                    Return dtData

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exError As Exception

            ' A refused ORDER BY text is thrown inside the Try as well, so it arrives wrapped by
            ' this Catch, with "Invalid ORDER BY clause" in the message.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & exError.Message, exError)

        End Try

    End Function

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDtTransactionHoldEntry

        Try

            Dim arsWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice depends on the runtime type of Value. Integers, dates and DBNull are
                ' not String, so they keep "=", while a String without '%' or '_' behaves much
                ' like an exact match.
                If TypeOf spParam.Value Is String Then
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' LIKE and "=" conditions are mixed freely and joined with AND. For example, a String
            ' @Comment and an Integer @StoreID give "[Comment] LIKE @Comment AND [StoreID] =
            ' @StoreID".
            If arsWhere.Count > 0 Then strSql &= " WHERE " & Join(arsWhere.ToArray, " AND ")

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scmCommand.CommandTimeout = 15

                ' The values go in as bound parameters, so any wildcard characters come only from
                ' the value the caller set, never from the SQL text.
                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    Dim dtData As New clsDtTransactionHoldEntry

                    sdaAdapter.Fill(dtData)

                    ' The result is returned in the same typed table as the equality variants, so
                    ' callers can treat both kinds of result alike.
                    Return dtData

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exError As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & exError.Message, exError)

        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE/equality filter of GetDataTableLike with the checked ORDER BY of
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDtTransactionHoldEntry

        Try

            Dim arsWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' As in GetDataTableLike, a String value selects LIKE and any other value selects
                ' "=".
                If TypeOf spParam.Value Is String Then
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If arsWhere.Count > 0 Then strSql &= " WHERE " & Join(arsWhere.ToArray, " AND ")

            ' Applies the same order-text check as GetDataTableSort. It runs after the WHERE text
            ' is built but before any command exists, so no query is sent when it fails.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

            ' The ORDER BY follows the combined LIKE/equality WHERE clause.
            strSql &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    Dim dtData As New clsDtTransactionHoldEntry

                    ' Fill sends the filter values as parameters and puts the sorted rows into the
                    ' typed table in the order the server returns them.
                    sdaAdapter.Fill(dtData)

                    Return dtData

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exError As Exception

            ' Wraps any failure, including the ORDER BY refusal or the '@' check, with the
            ' original kept as the inner exception.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & exError.Message, exError)

        End Try

    End Function

    ''' <summary>
    ''' Passing a plain Integer selects this overload over the ParamArray one. It returns the rows
    ''' whose ID equals intID, or an empty table when none do.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal intID As Integer) As clsDtTransactionHoldEntry

        Try

            ' A constant is enough here because nothing is appended; the only varying input is
            ' bound through @ID.
            Const strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scmCommand.CommandTimeout = 15

                ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent
                ' as an integer value rather than as text.
                scmCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    Dim dtData As New clsDtTransactionHoldEntry

                    sdaAdapter.Fill(dtData)

                    Return dtData

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A thread abort passes through unwrapped, the same as in the other methods.
            Throw

        Catch exError As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & exError.Message, exError)

        End Try

    End Function

    ''' <summary>
    ''' Selects rows by ID like the overload above, then sorts them by strOrderBy after it passes
    ''' the column-list check.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal intID As Integer) As clsDtTransactionHoldEntry

        Try

            ' The check comes first, so a refused text never reaches the SQL string built on the
            ' next line.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

            ' Both the ID filter and the sort are fixed into one string, and only @ID is bound.
            Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scmCommand.CommandTimeout = 15

                ' The @ID name here has to match the placeholder in the WHERE text above.
                scmCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    Dim dtData As New clsDtTransactionHoldEntry

                    sdaAdapter.Fill(dtData)

                    Return dtData

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exError As Exception

            ' The refusal message and any database error end up in this single wrapped exception.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & exError.Message, exError)

        End Try

    End Function

    ''' <summary>
    ''' Loads the whole table, with no filter or sort, into the typed data set.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTransactionHoldEntry

        Try

            Const strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                ' The 15-second limit also applies to this full-table read, which has no filter to
                ' narrow it.
                scmCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsData As New clsDsTransactionHoldEntry

                    ' Giving the table name "TransactionHoldEntry" makes the adapter put the rows
                    ' into the data set's table of that name, and it creates that table if the
                    ' data set has none.
                    sdaAdapter.Fill(dsData, "TransactionHoldEntry")

                    Return dsData

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exError As Exception

            ' Data-set methods name GetDataSet in their wrapped message, which separates them from
            ' the table methods.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exError.Message, exError)

        End Try

    End Function

    ''' <summary>
    ''' Loads every row into the typed data set, sorted by strOrderBy once the text passes the
    ''' column-list check.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTransactionHoldEntry

        Try

            ' The check runs before the SQL is built; a refused text is then wrapped by the Catch
            ' below.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

            Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scmCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsData As New clsDsTransactionHoldEntry

                    ' Rows arrive in the server's ORDER BY order and are stored in that order in
                    ' the named table.
                    sdaAdapter.Fill(dsData, "TransactionHoldEntry")

                    Return dsData

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exError As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exError.Message, exError)

        End Try

    End Function

    ''' <summary>
    ''' Does the same parameter-name filtering as the ParamArray GetDataTable, but returns a typed
    ''' data set. With no parameters it loads every row, like the parameterless GetDataSet.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDsTransactionHoldEntry

        Try

            Dim arsWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

            For Each spParam In aspParams
                ' The same '@' rule applies, since the name supplies the column.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' The conditions are joined with AND, so each extra parameter narrows the result
            ' further.
            If arsWhere.Count > 0 Then strSql &= " WHERE " & Join(arsWhere.ToArray, " AND ")

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scmCommand.CommandTimeout = 15

                ' The objects that named the placeholders also supply their values.
                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsData As New clsDsTransactionHoldEntry

                    ' The rows go into the data set's "TransactionHoldEntry" table, the same
                    ' target the other data-set methods fill.
                    sdaAdapter.Fill(dsData, "TransactionHoldEntry")

                    Return dsData

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exError As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exError.Message, exError)

        End Try

    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDsTransactionHoldEntry

        Try

            Dim arsWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only equality is used here; there is no LIKE form among the data-set methods.
                arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If arsWhere.Count > 0 Then strSql &= " WHERE " & Join(arsWhere.ToArray, " AND ")

            ' This is the same check as in the table sort methods, applied after the WHERE text
            ' and before the command is created.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

            ' The checked text is appended after the WHERE clause, or directly after the table
            ' name when no parameters were given.
            strSql &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    Dim dsData As New clsDsTransactionHoldEntry

                    ' Fill puts the filtered and sorted rows into the named table of the returned
                    ' data set.
                    sdaAdapter.Fill(dsData, "TransactionHoldEntry")

                    Return dsData

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exError As Exception

            ' Wraps any failure, from the '@' check, the ORDER BY check or the database, with the
            ' original kept as the inner exception.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exError.Message, exError)

        End Try

    End Function

End Class
