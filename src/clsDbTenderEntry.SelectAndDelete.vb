' Reads, filters and deletes rows of the TenderEntry table, returning them in the typed containers
' clsDsTenderEntry, clsDtTenderEntry and clsDrTenderEntry. The ParamArray query methods build a
' SELECT over a fixed column list and add a WHERE clause from the given SqlParameters, whose names
' minus the '@' must be column names. Database calls run on a connection the caller supplies,
' optionally inside the caller's transaction; one Delete overload opens its own connection
' instead. The Lookup methods apply the same parameter style to a table already in memory through
' DataTable.Select. Failures are rethrown as ApplicationException naming the method, except thread
' aborts, which pass through unchanged.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbTenderEntry

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTenderEntry

        Try
            'Create The query, based on the provided parameter for
            'fields to filter by
            Dim astrWhere As New List(Of String)
            Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam In aspParams
                ' The parameter name doubles as the placeholder in the SQL text, so without the
                ' leading '@' it would be read as a column reference.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends, so "@Amount" becomes the column name
                    ' "Amount" inside brackets.
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' A SqlParameter can belong to only one command's collection, so callers should
                ' pass new parameter objects for each call.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dsDs As New clsDsTenderEntry
                    ' Rows go into the dataset's table named "TenderEntry"; when nothing matches,
                    ' the dataset is still returned with that table empty.
                    daAdapter.Fill(dsDs, "TenderEntry")
                    Return dsDs
                End Using
            End Using

        Catch exError As System.Threading.ThreadAbortException
            ' The separate catch keeps thread aborts out of the general handler below, and the
            ' bare Throw keeps the original stack trace.
            Throw
        Catch exError As Exception
            ' The original exception is kept as InnerException, so the SQL error details remain
            ' available to callers.
            Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Builds the same filtered query as GetDataSetLike and then sorts it by strOrderBy. That text
    ''' is appended verbatim, so it must be a complete ORDER BY list such as "[Amount] DESC"; an
    ''' empty string leaves a bare "ORDER BY", which fails on the server and is wrapped below.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTenderEntry

        Try
            'Create The query, based on the provided parameter for
            'fields to filter by
            Dim astrWhere As New List(Of String)
            Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If
            ' ORDER BY has to follow the WHERE clause in T-SQL, so it is added only after the
            ' filter has been built.
            strSql &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dsDs As New clsDsTenderEntry
                    daAdapter.Fill(dsDs, "TenderEntry")
                    Return dsDs
                End Using
            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Fetches the rows whose ID equals intID; the returned dataset holds an empty TenderEntry
    ''' table when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsTenderEntry

        Try
            Const strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dsDs As New clsDsTenderEntry
                    daAdapter.Fill(dsDs, "TenderEntry")
                    Return dsDs
                End Using
            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same query as GetDataSet(ID); only the method name in the error text differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsTenderEntry

        Try
            Const strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dsDs As New clsDsTenderEntry
                    daAdapter.Fill(dsDs, "TenderEntry")
                    Return dsDs
                End Using
            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetRecord: Error retrieving data from table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Unlike GetRecordLike, strings are compared with "=" here too, so a value such as "VISA%"
    ''' matches only that literal text.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTenderEntry

        Try
            'Create The query, based on the provided parameter for
            'fields to filter by
            Dim astrWhere As New List(Of String)
            Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Each parameter becomes a "[Column] = @Column" term, for example @TenderID gives
                ' "[TenderID] = @TenderID".
                astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If astrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dsDs As New clsDsTenderEntry
                    daAdapter.Fill(dsDs, "TenderEntry")
                    Return dsDs
                End Using
            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetRecord: Error retrieving data from table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Uses the same LIKE-for-strings, equals-for-others rule as GetDataSetLike.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTenderEntry

        Try
            'Create The query, based on the provided parameter for
            'fields to filter by
            Dim astrWhere As New List(Of String)
            Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dsDs As New clsDsTenderEntry
                    daAdapter.Fill(dsDs, "TenderEntry")
                    Return dsDs
                End Using
            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTenderEntry.GetRecord: Error retrieving data from table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Function


    ''' <summary>
    ''' Opens its own connection from modDeclarations.Settings.RmsConnectionString, so the delete
    ''' runs outside any transaction the caller holds and takes effect as soon as ExecuteNonQuery
    ''' returns. An ID that matches no row is not an error, because the affected-row count is
    ''' ignored.
    ''' </summary>
    Friend Shared Sub Delete( _
     ByVal intID As Integer _
    )

        Try
            Const strSql As String = "DELETE FROM [TenderEntry] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection( _
             modDeclarations.Settings.RmsConnectionString _
            )

                ' The command cannot execute on a closed connection, so the connection is opened
                ' before the command is created and run.
                scConnection.Open()

                Using cmdDelete As New SqlClient.SqlCommand(strSql, scConnection)
                    cmdDelete.CommandTimeout = 15
                    cmdDelete.Parameters.AddWithValue("@ID", intID)

                    cmdDelete.ExecuteNonQuery()
                End Using

                ' The Using block would also close the connection on dispose; this only closes it
                ' earlier on the success path.
                scConnection.Close()

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTenderEntry.Delete: Error deleting data from table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Sub

    ''' <summary>
    ''' The connection must already be open. Because no transaction is attached, use the transaction
    ''' overload when a local transaction is pending on this connection, since SqlClient rejects a
    ''' command that omits it.
    ''' </summary>
    Friend Shared Sub Delete( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    )

        Try
            Const strSql As String = "DELETE FROM [TenderEntry] WHERE [ID] = @ID"

            Using cmdDelete As New SqlClient.SqlCommand( _
             strSql, _
             scConnection _
            )

                cmdDelete.CommandTimeout = 15

                cmdDelete.Parameters.AddWithValue("@ID", intID)

                cmdDelete.ExecuteNonQuery()

            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTenderEntry.Delete: Error deleting data from table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Sub

    ''' <summary>
    ''' Enlists the delete in stTransaction, so it is undone if the caller rolls that transaction
    ''' back.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

        Try
            Const strSql As String = "DELETE FROM [TenderEntry] WHERE [ID] = @ID"

            Using cmdDelete As New SqlClient.SqlCommand( _
             strSql, _
             scConnection, _
             stTransaction _
            )
                cmdDelete.CommandTimeout = 15
                cmdDelete.Parameters.AddWithValue("@ID", intID)

                cmdDelete.ExecuteNonQuery()
            End Using

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTenderEntry.Delete: Error deleting data from table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Sub

    ''' <summary>
    ''' Filters rows already loaded in dtTable without touching the database and returns the first
    ''' match, or Nothing when there is none. Parameter values are written into the filter as
    ''' literals, and each value type gets its own quoting rule.
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtTenderEntry, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTenderEntry

        Dim astrWhere As New List(Of String)

        Try
            For Each spParam In aspParams
                ' An empty parameter list leaves the joined filter empty, and DataTable.Select
                ' treats an empty filter as selecting every row.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                If TypeOf spParam.Value Is String Then
                    ' Substring(1) drops only the leading '@', and the column name is left
                    ' unbracketed. Quotes are doubled so that "O'Brien" becomes Description =
                    ' 'O''Brien'.
                    astrWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' Booleans are written as the quoted text 'True' or 'False', which the
                    ' DataColumn expression converts back for a Boolean column.
                    astrWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    ' Dates go between # marks in invariant-culture format, so the month/day order
                    ' does not depend on the thread's culture.
                    astrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Invariant number format keeps 12.5 as "12.5" rather than "12,5" under
                    ' cultures that use a comma decimal separator.
                    astrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' Any other value type ends here, and the ApplicationException is caught and
                    ' wrapped again below.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' The cast succeeds only when Select returns an array whose runtime type is
            ' clsDrTenderEntry(); otherwise InvalidCastException is wrapped below.
            Dim adrResults = DirectCast( _
             dtTable.Select( _
              String.Join( _
               " AND ", _
               astrWhere.ToArray _
              ) _
             ), _
             clsDrTenderEntry() _
            )
            ' Select returns rows in the table's current order, so when several rows match, the
            ' first of them is returned and the rest are ignored.
            If adrResults Is Nothing OrElse adrResults.Length = 0 Then Return Nothing
            Return adrResults(0)

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTenderEntry.LookupDataRowFromTable: Error filtering data in table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Applies the same in-memory filter as LookupDataRowFromTable but returns all matches in a new
    ''' clsDtTenderEntry. Because ImportRow copies each row with its values and row state, changing
    ''' the result leaves dtTable unchanged.
    ''' </summary>
    Friend Shared Function LookupDataTableFromTable( _
     ByVal dtTable As clsDtTenderEntry, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtTenderEntry

        Dim astrWhere As New List(Of String)
        Try
            ' The result table is created before filtering, so when no rows match it is returned
            ' empty rather than Nothing.
            Dim dtReturn As New clsDtTenderEntry

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                If TypeOf spParam.Value Is String Then
                    astrWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    astrWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    astrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    astrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' The typed cast has the same requirement as in LookupDataRowFromTable.
            Dim adrResults = DirectCast(dtTable.Select(String.Join(" AND ", astrWhere.ToArray)), clsDrTenderEntry())
            If adrResults IsNot Nothing Then
                For Each drRow As clsDrTenderEntry In adrResults
                    dtReturn.ImportRow(drRow)
                Next
            End If

            Return dtReturn

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTenderEntry.LookupDataTableFromTable: Error filtering data in table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Lists receivable payments that are not yet marked uploaded (MRSUploaded = 0) and have a
    ''' PaymentID above zero, with their date, amount, tender description and the receivable's
    ''' transaction number, invoice number and customer. The inner joins drop history rows whose
    ''' PaymentID has no tender entry or whose receivable record is missing. The command runs on the
    ''' given connection with no transaction attached.
    ''' </summary>
    Friend Shared Function GetAccountReceivablePayment(ByVal scConnection As SqlConnection) As DataTable

        Try
            ' The tender entries are grouped by PaymentID before the join, so a payment with
            ' several tenders still appears once, showing the lowest tender description.
            Const strSql As String = "SELECT Distinct arh.[ID],arh.[Date] as [PaymentDate] ," & _
            "te.[Description] as [RMSTenderType]," & _
            "arh.[Amount] as 'Amount' ," & _
             "ar.[TransactionNumber],ar.[ValneVikInvoiceNumber],ar.[CustomerID]" & _
             " FROM [AccountReceivableHistory] as arh " & _
              " INNER JOIN (SELECT [PaymentID], MIN([Description]) as [Description] FROM [TenderEntry] GROUP BY [PaymentID]) as te ON arh.[PaymentID] = te.[PaymentID]" & _
              " INNER JOIN [AccountReceivable] as ar ON arh.[AccountReceivableID] = ar.[ID]" & _
               " WHERE" & _
               " arh.[MRSUploaded] = 0" & _
               " AND arh.[PaymentID] > 0"
            ' Because Distinct is applied across all seven selected columns, only rows identical
            ' in every one of them are collapsed.
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dt As New DataTable("TenderEntry")
                    ' The untyped table takes its column names from the aliases, such as
                    ' PaymentDate, RMSTenderType and Amount, and is named "TenderEntry" by the
                    ' constructor above.
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exError As Exception
            ' This method has no separate ThreadAbortException catch, so every failure, including
            ' a thread abort, is wrapped here.
            Throw New ApplicationException("clsDbTenderEntry.GetAccountReceivablePayment: Error retrieving data from table ""TenderEntry"": " & exError.Message, exError)
        End Try

    End Function

End Class
