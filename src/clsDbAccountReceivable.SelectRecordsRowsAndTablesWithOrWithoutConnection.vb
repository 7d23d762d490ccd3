' Builds and runs SELECT queries against the AccountReceivable table, returning a filled typed
' data set, the first matching row, or a whole typed table. Each method that takes a SqlParameter
' array turns it into a WHERE clause: it strips the '@' from each parameter name to get a
' bracketed column name, joins the conditions with AND, and adds the same parameter objects to the
' command so values travel as parameters rather than as SQL text. The Like variants compare
' string-valued parameters with LIKE and all other values with equality. The GetRecord methods
' open and close their own connection from Settings.RmsConnectionString, while the GetDataRow and
' GetDataTable methods run on a connection the caller supplies. The Sort variants pass the ORDER
' BY text through CheckAccountReceivableOrderBy, which throws unless every term names a known
' column, with an optional ASC or DESC.
Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbAccountReceivable

#Region "GetRecord Functions"
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivable
        Try

            ' Define the where clause
            Dim lstWhere As New List(Of String)
            ' Trim("@"c) removes the '@' from both ends of the name, so "@Balance" becomes the
            ' column name Balance.
            For Each pParam As SqlParameter In aspParams
                ' Without the leading '@', a name such as "CustomerID" would produce "[CustomerID]
                ' = CustomerID", which compares the column with itself and so filters nothing. The
                ' check rejects that before any SQL is sent.
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(("Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)) ' Enforce best practice
                End If

                ' Add the where condition
                lstWhere.Add(("[" + (pParam.ParameterName.Trim("@"c) + ("] = " + pParam.ParameterName))))
            Next

            ' Create the select command, a where clause is inserted if needed
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e]"
            ' A WHERE clause is added only when there is at least one condition, and " AND " means
            ' a row must satisfy all of them.
            If (lstWhere.Count > 0) Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' Create the select command
            Using conConnection As New SqlConnection(Settings.RmsConnectionString)
                ' If Open or Fill throws, the Using block still disposes the connection, so the
                ' Close call further down only runs on the success path.
                conConnection.Open()
                Using scmCommand As New SqlCommand(strSelect, conConnection)
                    ' A query that runs longer than 15 seconds fails with a SqlException, which
                    ' the general Catch below wraps.
                    scmCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are added to this command, so each
                    ' name must match the placeholder text built in the loop above.
                    scmCommand.Parameters.AddRange(aspParams)

                    ' Fill the data set
                    Using sdaAdapter As New SqlDataAdapter(scmCommand)
                        ' Fill names the target table "AccountReceivable", so the rows go into the
                        ' data set's table of that name. The CType only selects the DataSet
                        ' overload of Fill.
                        GetRecord = New clsDsAccountReceivable
                        sdaAdapter.Fill(CType(GetRecord, DataSet), "AccountReceivable")
                    End Using

                End Using

                conConnection.Close()
            End Using
        Catch exc As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not disguised as a data error by the
            ' wrapping below.
            Throw

        Catch exc As Exception
            ' Every other failure is wrapped with the table name, with the original kept as the
            ' inner exception. This includes a missing '@' raised in the loop, a timeout and a bad
            ' column name.
            Throw New ApplicationException(("clsDbAccountReceivable.GetRecord: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivable
        Try

            ' Define the where clause
            Dim lstWhere As New List(Of String)
            ' Only a value whose runtime type is String gets LIKE. A string without %, _ or [
            ' therefore matches much like equality, while numbers, dates and other types always
            ' use =.
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(("Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)) ' Enforce best practice
                End If

                ' The default comparer is equals, if the parameter is a string then change the default operator to LIKE.
                If (TypeOf pParam.Value Is String) Then

                    ' Add a LIKE condition
                    lstWhere.Add(("[" + (pParam.ParameterName.Trim("@"c) + ("] LIKE " + pParam.ParameterName))))
                Else

                    ' Add an equality condition
                    lstWhere.Add(("[" + (pParam.ParameterName.Trim("@"c) + ("] = " + pParam.ParameterName))))
                End If

            Next

            ' Create the select command, a where clause is inserted if needed
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e]"
            If (lstWhere.Count > 0) Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' Create the select command
            Using conConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened and later closed here, exactly as in GetRecord.
                conConnection.Open()
                Using scmCommand As New SqlCommand(strSelect, conConnection)
                    scmCommand.CommandTimeout = 15
                    scmCommand.Parameters.AddRange(aspParams)

                    ' Fill the data set 
                    Using sdaAdapter As New SqlDataAdapter(scmCommand)
                        GetRecordLike = New clsDsAccountReceivable
                        sdaAdapter.Fill(CType(GetRecordLike, DataSet), "AccountReceivable")
                    End Using

                End Using

                conConnection.Close()
            End Using
        Catch exc As Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException(("clsDbAccountReceivable.GetRecord: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function

#End Region

#Region "GetDataRow Functions"
    ''' <summary>
    ''' Runs an unfiltered SELECT on the caller's connection and keeps only the first row returned.
    ''' There is no ORDER BY, so which row comes first is left to the server.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrAccountReceivable
        ' Nothing is set first so that an empty result returns Nothing instead of raising an
        ' error.
        GetDataRow = Nothing ' Define a default value
        Try

            ' Define the Select statement.
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e]"

            ' Define the command
            Using scmCommand As New SqlCommand(strSelect, scConnection)
                ' Fill opens the caller's connection if it is closed and restores that state
                ' afterwards, so either an open or a closed connection works.
                scmCommand.CommandTimeout = 15

                ' Fill the table
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Using tabData As New clsDtAccountReceivable()
                        ' The whole result set is read even though only one row is kept.
                        sdaAdapter.Fill(tabData)

                        ' Define a return value
                        If (tabData.Rows.Count > 0) Then
                            ' The cast relies on clsDtAccountReceivable creating its rows as
                            ' clsDrAccountReceivable. Any further rows are dropped along with
                            ' tabData.
                            GetDataRow = CType(tabData.Rows(0), clsDrAccountReceivable)
                        End If

                    End Using
                End Using

            End Using
        Catch exc As Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException(("clsDbAccountReceivable.GetDataRow: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function
    ''' <summary>
    ''' Filters like GetRecord but runs on the caller's connection and returns only the first
    ''' matching row, or Nothing when nothing matches. Several matches do not raise an error; all
    ''' but one are discarded.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrAccountReceivable
        GetDataRow = Nothing ' Define a default value
        Try

            ' Define the where clause
            Dim lstWhere As New List(Of String)
            ' Validates the names and builds the equality conditions in the same way as GetRecord.
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(("Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)) ' Enforce best practice
                End If

                ' Add the where condition
                lstWhere.Add(("[" + (pParam.ParameterName.Trim("@"c) + ("] = " + pParam.ParameterName))))
            Next

            ' Create the select command, a where clause is inserted if needed
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e]"
            If (lstWhere.Count > 0) Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' Define the command
            Using scmCommand As New SqlCommand(strSelect, scConnection)
                scmCommand.CommandTimeout = 15
                ' The parameters must be added before Fill, because the WHERE text refers to them
                ' by name.
                scmCommand.Parameters.AddRange(aspParams)

                ' Fill the table
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Using tabData As New clsDtAccountReceivable()
                        sdaAdapter.Fill(tabData)

                        ' Define a return value
                        If (tabData.Rows.Count > 0) Then
                            ' With @CustomerID = 5 matching three rows, only the row that arrives
                            ' first is returned.
                            GetDataRow = CType(tabData.Rows(0), clsDrAccountReceivable)
                        End If

                    End Using
                End Using

            End Using
        Catch exc As Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException(("clsDbAccountReceivable.GetDataRow: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function
    ''' <summary>
    ''' The first-row version of GetRecordLike: string values use LIKE and all others use =, and
    ''' only the first match comes back.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrAccountReceivable
        GetDataRowLike = Nothing ' Define a default value
        Try

            ' Define the where clause
            Dim lstWhere As New List(Of String)
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(("Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)) ' Enforce best practice
                End If

                ' The default comparer is equals, if the parameter is a string then change the default operator to LIKE.
                If (TypeOf pParam.Value Is String) Then

                    ' Add a LIKE condition
                    lstWhere.Add(("[" + (pParam.ParameterName.Trim("@"c) + ("] LIKE " + pParam.ParameterName))))
                Else

                    ' Add an equality condition
                    lstWhere.Add(("[" + (pParam.ParameterName.Trim("@"c) + ("] = " + pParam.ParameterName))))
                End If

            Next

            ' Create the select command, a where clause is inserted if needed
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e]"
            If (lstWhere.Count > 0) Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' Define the command
            Using scmCommand As New SqlCommand(strSelect, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)

                ' Fill the table
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Using tabData As New clsDtAccountReceivable()
                        sdaAdapter.Fill(tabData)

                        ' Define a return value
                        If (tabData.Rows.Count > 0) Then
                            ' Nothing remains the result when no row matches the patterns.
                            GetDataRowLike = CType(tabData.Rows(0), clsDrAccountReceivable)
                        End If

                    End Using
                End Using

            End Using
        Catch exc As Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException(("clsDbAccountReceivable.GetDataRow: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function
    ''' <summary>
    ''' Looks up a single row by its ID, with the ID passed as a parameter. The ID parameter is
    ''' inferred as an Integer from intID. When no row has that ID, the result is Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrAccountReceivable
        GetDataRow = Nothing ' Define a default value
        Try

            ' Define the Select statement.
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e] WHERE [ID] = @ID"

            ' Define the Select command.
            Using scmCommand As New SqlCommand(strSelect, scConnection)
                scmCommand.CommandTimeout = 15
                ' AddWithValue takes the parameter type from intID, so the comparison is done as
                ' an integer.
                scmCommand.Parameters.AddWithValue("@ID", intID)

                ' Fill the data table.
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Using tabData As New clsDtAccountReceivable()
                        sdaAdapter.Fill(tabData)

                        ' Define a return value
                        If (tabData.Rows.Count > 0) Then
                            ' An ID is expected to match at most one row, and row 0 is that row
                            ' when it exists.
                            GetDataRow = CType(tabData.Rows(0), clsDrAccountReceivable)
                        End If

                    End Using
                End Using

            End Using
        Catch exc As Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException(("clsDbAccountReceivable.GetDataRow: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function

#End Region

#Region "GetDataTable Functions"
    ''' <summary>
    ''' Returns every row of the table as a new typed table. An empty table yields an empty
    ''' instance, never Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtAccountReceivable
        Try
            ' Define the Select statement.
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e]"

            ' Define the Select command.
            Using scmCommand As New SqlCommand(strSelect, scConnection)
                ' The 15-second timeout applies to the whole read, which for this method is the
                ' entire table.
                scmCommand.CommandTimeout = 15

                ' Fill the data table.
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    GetDataTable = New clsDtAccountReceivable()
                    ' Fill adds rows to the new table; the connection's open or closed state is
                    ' restored afterwards.
                    sdaAdapter.Fill(GetDataTable)
                End Using

            End Using
        Catch exc As Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException(("clsDbAccountReceivable.GetDataTable: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function
    ''' <summary>
    ''' Sorts the full table. strOrderBy is checked before being pasted into the SQL, so "Balance
    ''' DESC, [DueDate]" is accepted and "Balance DOWN" throws before any query runs.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtAccountReceivable
        Try
            ' Define the Select statement.
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e] ORDER BY " + CheckAccountReceivableOrderBy(strOrderBy)

            ' Define the Select command.
            Using scmCommand As New SqlCommand(strSelect, scConnection)
                ' Because the order text is validated while the statement is built, an invalid
                ' order fails before the command is created and is wrapped by the Catch below.
                scmCommand.CommandTimeout = 15

                ' Fill the data table.
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    GetDataTableSort = New clsDtAccountReceivable()
                    sdaAdapter.Fill(GetDataTableSort)
                End Using

            End Using
        Catch exc As Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException(("clsDbAccountReceivable.GetDataTable: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function
    ''' <summary>
    ''' The table form of the filtered query: every row whose columns equal the given parameters, or
    ''' the whole table when no parameters are passed.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivable
        Try

            ' Define the where clause
            Dim lstWhere As New List(Of String)
            ' Builds the same equality conditions as GetRecord.
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(("Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)) ' Enforce best practice
                End If

                ' Add the where condition
                lstWhere.Add(("[" + (pParam.ParameterName.Trim("@"c) + ("] = " + pParam.ParameterName))))
            Next

            ' Create the select command, a where clause is inserted if needed
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e]"
            If (lstWhere.Count > 0) Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' Define the Select command.
            Using scmCommand As New SqlCommand(strSelect, scConnection)
                scmCommand.CommandTimeout = 15
                ' The parameters are added after the SQL text is fixed; their names must match the
                ' placeholders written in the loop.
                scmCommand.Parameters.AddRange(aspParams)

                ' Fill the data table.
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    GetDataTable = New clsDtAccountReceivable()
                    sdaAdapter.Fill(GetDataTable)
                End Using

            End Using
        Catch exc As Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException(("clsDbAccountReceivable.GetDataTable: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivable
        Try

            ' Define the where clause
            Dim lstWhere As New List(Of String)
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(("Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)) ' Enforce best practice
                End If

                ' Add the where condition
                lstWhere.Add(("[" + (pParam.ParameterName.Trim("@"c) + ("] = " + pParam.ParameterName))))
            Next

            ' Create the select command, a where clause is inserted if needed
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e]"
            ' The WHERE clause is appended first and the ORDER BY after it, because SQL requires
            ' that order. Swapping these two steps would produce invalid SQL.
            If (lstWhere.Count > 0) Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' Add the order by
            strSelect += " ORDER BY " + CheckAccountReceivableOrderBy(strOrderBy)

            ' Define the Select command.
            Using scmCommand As New SqlCommand(strSelect, scConnection)
                scmCommand.CommandTimeout = 15
                ' Only the filter values are parameters; the sort text was embedded as literal SQL
                ' after validation.
                scmCommand.Parameters.AddRange(aspParams)

                ' Fill the data table.
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    GetDataTableSort = New clsDtAccountReceivable()
                    sdaAdapter.Fill(GetDataTableSort)
                End Using

            End Using
        Catch exc As Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException(("clsDbAccountReceivable.GetDataTable: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function
    ''' <summary>
    ''' The table form of the LIKE search: string values match as patterns, other values by
    ''' equality, and every matching row is returned.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivable
        Try

            ' Define the where clause
            Dim lstWhere As New List(Of String)
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(("Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)) ' Enforce best practice
                End If

                ' The default comparer is equals, if the parameter is a string then change the default operator to LIKE.
                If (TypeOf pParam.Value Is String) Then

                    ' Add a LIKE condition
                    lstWhere.Add(("[" + (pParam.ParameterName.Trim("@"c) + ("] LIKE " + pParam.ParameterName))))
                Else

                    ' Add an equality condition
                    lstWhere.Add(("[" + (pParam.ParameterName.Trim("@"c) + ("] = " + pParam.ParameterName))))
                End If

            Next

            ' Create the select command, a where clause is inserted if needed
            Dim strSelect As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], " & _
                "[TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivabl" & _
                "e]"
            If (lstWhere.Count > 0) Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' Define the Select command.
            Using scmCommand As New SqlCommand(strSelect, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)

                ' Fill the data table.
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    GetDataTableLike = New clsDtAccountReceivable()
                    ' Rows come back in server order, because this variant has no ORDER BY.
                    sdaAdapter.Fill(GetDataTableLike)
                End Using

            End Using
        Catch exc As Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException(("clsDbAccountReceivable.GetDataTable: Error retrieving data from table """ + "AccountReceivable""" + ": " + exc.Message), exc)
        End Try
    End Function

#End Region

#Region "Order By Validation"
    ' Columns that may be used in an ORDER BY clause
    Private Shared ReadOnly astrAccountReceivableSortColumns() As String = {"ID", "StoreID", "CustomerID", "Date", "DueDate", "OriginalAmount", "TransactionNumber", "Type", "Balance", "DBTimeStamp", "ValneVikInvoiceNumber"}

    ' Accepts only known column names, each optionally followed by ASC or DESC
    Private Shared Function CheckAccountReceivableOrderBy(ByVal strOrderBy As String) As String
        ' Accepts only known column names, each optionally followed by ASC or DESC; the allowed
        ' names are the same eleven that the SELECT lists. A null value is treated as an empty
        ' string. An empty string splits into one empty term with no words, which throws, so a
        ' sort order is always required. Terms are split on commas: "Date DESC, ID" gives "Date
        ' DESC" and " ID".
        For Each strTerm As String In If(strOrderBy, "").Split(","c)
            ' Splitting on spaces and tabs with empty entries removed means "Date   DESC" gives
            ' two words. A trailing comma, as in "Date,", leaves an empty term that has zero words
            ' and is rejected.
            Dim astrWords() As String = strTerm.Trim().Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            ' Each term must be one or two words, so "Date DESC NULLS" is rejected.
            If astrWords.Length < 1 OrElse astrWords.Length > 2 Then
                Throw New ApplicationException("Invalid sort order: " + strOrderBy)
            End If

            Dim strColumn As String = astrWords(0)
            ' A single pair of brackets is removed, so "[DueDate]" is checked as DueDate. "[]" is
            ' too short to strip and then fails the lookup.
            If strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") AndAlso strColumn.Length > 2 Then
                strColumn = strColumn.Substring(1, strColumn.Length - 2)
            End If

            Dim blnKnown As Boolean = False
            ' The lookup ignores case, so "balance" matches Balance.
            For Each strAllowed As String In astrAccountReceivableSortColumns
                If String.Equals(strAllowed, strColumn, StringComparison.OrdinalIgnoreCase) Then
                    blnKnown = True
                    Exit For
                End If
            Next
            If Not blnKnown Then
                Throw New ApplicationException("Invalid sort order: " + strOrderBy)
            End If

            ' The optional second word must be ASC or DESC, in any case.
            If astrWords.Length = 2 AndAlso Not String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) _
                AndAlso Not String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " + strOrderBy)
            End If
        Next

        ' The original text is returned unchanged, with its brackets, case and spacing. Every term
        ' has been checked above, so it holds only listed columns, direction words, commas and
        ' whitespace.
        Return strOrderBy
    End Function

#End Region

End Class
