Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbQuoteTenderEntry

    ''' <summary>
    ''' Retrieve records from database matching the specified criteria returning them using a strongly typed DataTable class.
    ''' </summary>
    ''' <param name="strOrderBy"><para>String: Concatenated list of columns to sort by, seperated by comma's.</para></param>
    ''' <param name="aspParams">Array of SqlParameter's containing search criteria. String values are matched using LIKE.</param>
    ''' <returns>clsDsQuoteTenderEntry.clsDtQuoteTenderEntry: Strongly typed DataTable of results.</returns>
    ''' <exception cref="ApplicationException">Thrown when Parameter error or unable to load records.</exception>
    ''' <remarks>This is the same as <b>GetDataTable</b> except it uses LIKE against string fields.</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtQuoteTenderEntry
        Try
            Dim aList As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"

            For Each sp As SqlParameter In aspParams
                ' This is checked first so a name without '@' gets the clearer message; the
                ' pattern check below would also reject it.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Each parameter name is also pasted into the SQL as a column name, so only
                ' letters, digits and underscores may follow the single '@'. Anything that could
                ' close the bracket or add SQL is refused before the query is built.
                If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
                ' Only String values get LIKE. Numbers, dates and a value of Nothing or DBNull
                ' fall through to the = form.
                If TypeOf sp.Value Is String Then
                    ' The column is the parameter name without its '@', for example
                    ' "@AccountHolder" gives "[AccountHolder] LIKE @AccountHolder". The string
                    ' value is used as the pattern unchanged, so callers add % or _ themselves;
                    ' without them only the whole field matches.
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            ' With no parameters there is no WHERE and every row is returned; several parameters
            ' must all match.
            If aList.Count > 0 Then strSelect &= " WHERE " & Join(aList.ToArray, " AND ")
            ' The sort text is checked here, before the connection opens, and it goes after WHERE
            ' as SQL requires. A failed check is caught below and rethrown wrapped in a second
            ' ApplicationException, with the first as its inner exception.
            strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    ' The timeout is in seconds. A query still running after 15 seconds throws a
                    ' SqlException, which is wrapped below.
                    cmdSelect.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached to this command as they are.
                    ' A SqlParameter can belong to only one parameter collection at a time, so
                    ' pass new parameter objects on every call rather than reusing ones already
                    ' used.
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmdSelect)
                        ' If Fill throws, the caller gets the exception and never a partly filled
                        ' result.
                        GetDataTableLikeSort = New clsDtQuoteTenderEntry
                        da.Fill(GetDataTableLikeSort)
                    End Using
                End Using
                ' End Using closes the connection as well, including when an exception skips this
                ' line.
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is passed on unwrapped. The runtime re-raises it at the end of any
            ' catch block anyway, so wrapping it would not stop it.
            Throw
        Catch ex As Exception
            ' Every other failure, including connection, timeout and SQL errors, reaches callers
            ' as an ApplicationException that holds the original as its inner exception.
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve record from database matching the ID and putting it in a strongly typed DataTable class.
    ''' </summary>
    ''' <param name="intID">Integer: ID to search for.</param>
    ''' <returns>clsDsQuoteTenderEntry.clsDtQuoteTenderEntry: Strongly typed DataTable of results.</returns>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtQuoteTenderEntry
        Try
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] WHERE [ID] = @ID"
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmdSelect)
                        ' An ID with no matching row gives an empty table, not Nothing.
                        GetDataTable = New clsDtQuoteTenderEntry
                        da.Fill(GetDataTable)
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve record from database matching the ID and putting it in a strongly typed DataTable class, with sorting..
    ''' </summary>
    ''' <param name="strOrderBy"><para>String: Concatenated list of columns to sort by, seperated by comma's.</para></param>
    ''' <param name="intID">Integer: ID to search for.</param>
    ''' <returns>clsDsQuoteTenderEntry.clsDtQuoteTenderEntry: Strongly typed DataTable of results.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtQuoteTenderEntry
        Try
            ' The sort text is validated while this string is built, so a bad order throws before
            ' any connection is made.
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] WHERE [ID] = @ID" & " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmdSelect)
                        GetDataTableSort = New clsDtQuoteTenderEntry
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve all records from database returning them using a strongly typed DataSet class.
    ''' </summary>
    ''' <returns>clsDsQuoteTenderEntry: Strongly typed DataSet containing DataTable of results.</returns>
    Friend Shared Function GetDataSet() As clsDsQuoteTenderEntry
        Try
            ' There is no WHERE clause here, so every row of the table is loaded into memory at
            ' once.
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmdSelect)
                        GetDataSet = New clsDsQuoteTenderEntry
                        ' The name given here must be the typed DataSet's table name, or Fill adds
                        ' a separate untyped table and the typed one stays empty.
                        da.Fill(GetDataSet, "QuoteTenderEntry")
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve all records from database returning them using a strongly typed DataSet class, with sorting..
    ''' </summary>
    ''' <param name="strOrderBy"><para>String: Concatenated list of columns to sort by, seperated by comma's.</para></param>
    ''' <returns>clsDsQuoteTenderEntry: Strongly typed DataSet containing DataTable of results.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsQuoteTenderEntry
        Try
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] ORDER BY " & ValidateOrderBy(strOrderBy)
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsQuoteTenderEntry
                        da.Fill(GetDataSetSort, "QuoteTenderEntry")
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve records from database matching the specified criteria returning them using a strongly typed DataSet class.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameter's containing search criteria.</param>
    ''' <returns>clsDsQuoteTenderEntry: Strongly typed DataSet containing DataTable of results.</returns>
    ''' <exception cref="ApplicationException">Thrown when Parameter error or unable to load records.</exception>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsQuoteTenderEntry
        Try
            Dim aList As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
                ' Unlike the Like variants, every value here is compared with =, strings included,
                ' so no wildcard matching takes place.
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            If aList.Count > 0 Then strSelect &= " WHERE " & Join(aList.ToArray, " AND ")
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmdSelect)
                        GetDataSet = New clsDsQuoteTenderEntry
                        da.Fill(GetDataSet, "QuoteTenderEntry")
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve records from database matching the specified criteria returning them using a strongly typed DataSet class, with sorting.
    ''' </summary>
    ''' <param name="strOrderBy"><para>String: Concatenated list of columns to sort by, seperated by comma's.</para></param>
    ''' <param name="aspParams">Array of SqlParameter's containing search criteria.</param>
    ''' <returns>clsDsQuoteTenderEntry: Strongly typed DataSet containing DataTable of results.</returns>
    ''' <exception cref="ApplicationException">Thrown when Parameter error or unable to load records.</exception>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuoteTenderEntry
        Try
            Dim aList As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
                ' Strings are matched with = here as well; only the Like variants use patterns.
                aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            If aList.Count > 0 Then strSelect &= " WHERE " & Join(aList.ToArray, " AND ")
            strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsQuoteTenderEntry
                        da.Fill(GetDataSetSort, "QuoteTenderEntry")
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve records from database matching the specified criteria returning them using a strongly typed DataSet class.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameter's containing search criteria. String values are matched using LIKE.</param>
    ''' <returns>clsDsQuoteTenderEntry: Strongly typed DataSet containing DataTable of results.</returns>
    ''' <exception cref="ApplicationException">Thrown when Parameter error or unable to load records.</exception>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsQuoteTenderEntry
        Try
            Dim aList As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
                ' This follows the same rule as GetDataTableLikeSort: String values use LIKE with
                ' the caller's own wildcards, and all others use =.
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If aList.Count > 0 Then strSelect &= " WHERE " & Join(aList.ToArray, " AND ")
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmdSelect)
                        GetDataSetLike = New clsDsQuoteTenderEntry
                        da.Fill(GetDataSetLike, "QuoteTenderEntry")
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve records from database matching the specified criteria returning them using a strongly typed DataSet class, with sorting.
    ''' </summary>
    ''' <param name="strOrderBy"><para>String: Concatenated list of columns to sort by, seperated by comma's.</para></param>
    ''' <param name="aspParams">Array of SqlParameter's containing search criteria. String values are matched using LIKE.</param>
    ''' <returns>clsDsQuoteTenderEntry: Strongly typed DataSet containing DataTable of results.</returns>
    ''' <exception cref="ApplicationException">Thrown when Parameter error or unable to load records.</exception>
    ''' <remarks>This is the same as <b>GetDataSet</b> except it uses LIKE against string fields.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuoteTenderEntry
        Try
            Dim aList As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If aList.Count > 0 Then strSelect &= " WHERE " & Join(aList.ToArray, " AND ")
            strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmdSelect)
                        GetDataSetLikeSort = New clsDsQuoteTenderEntry
                        da.Fill(GetDataSetLikeSort, "QuoteTenderEntry")
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve record from database matching the ID and putting it in a strongly typed DataSet class.
    ''' </summary>
    ''' <param name="intID">Integer: ID to search for.</param>
    ''' <returns>clsDsQuoteTenderEntry: Strongly typed DataSet containing DataTable of results.</returns>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsQuoteTenderEntry
        Try
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] WHERE [ID] = @ID"
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmdSelect)
                        GetDataSet = New clsDsQuoteTenderEntry
                        da.Fill(GetDataSet, "QuoteTenderEntry")
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve record from database matching the ID and putting it in a strongly typed DataSet class, with sorting.
    ''' </summary>
    ''' <param name="strOrderBy"><para>String: Concatenated list of columns to sort by, seperated by comma's.</para></param>
    ''' <param name="intID">Integer: ID to search for.</param>
    ''' <returns>clsDsQuoteTenderEntry: Strongly typed DataSet containing DataTable of results.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsQuoteTenderEntry
        Try
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] WHERE [ID] = @ID" & " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsQuoteTenderEntry
                        da.Fill(GetDataSetSort, "QuoteTenderEntry")
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves the ID record in the database matching by the ID value.
    ''' </summary>
    ''' <param name="intID">Integer: ID to retrieve.</param>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsQuoteTenderEntry
        ' This runs the same query and returns the same result as GetDataSet(Integer): a DataSet
        ' whose QuoteTenderEntry table holds the matching row, or no rows when the ID is absent.
        Try
            Dim strSelect As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] WHERE [ID] = @ID"
            Using scnStock As New SqlConnection(Settings.RmsConnectionString)
                scnStock.Open()
                Using cmdSelect As New SqlCommand(strSelect, scnStock)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmdSelect)
                        GetRecord = New clsDsQuoteTenderEntry
                        da.Fill(GetRecord, "QuoteTenderEntry")
                    End Using
                End Using
                scnStock.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetRecord: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks that the sort order is a list of column names, each optionally followed by ASC or DESC.
    ''' </summary>
    ''' <param name="strOrderBy">String: Sort order to check.</param>
    ''' <returns>String: The unchanged sort order.</returns>
    Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
        ' One sort item is a column name of word characters, optionally bracketed, optionally with
        ' one prefix such as [Tbl].[Col], then optionally ASC or DESC in any case. "[OrderID]
        ' DESC, Amount" passes; "Amount; x" and "Credit Card" do not.
        Dim strItem As String = "\[?\w+\]?(\.\[?\w+\]?)?(\s+(ASC|DESC))?"
        ' The pattern is anchored at both ends, so the whole string must be a comma list of items
        ' and not merely contain one. Nothing skips the check and is returned as is. An empty or
        ' blank string fails because each item needs at least one word character.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*" & strItem & "\s*(,\s*" & strItem & "\s*)*$", RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
        Return strOrderBy
    End Function

End Class
