' Reads rows of the OrderHistory table over a caller-supplied SqlConnection and returns them as a
' single typed row, a typed table or a typed data set. Every function selects the same ten
' columns. It may narrow them with a WHERE clause built from parameter names or a fixed ID filter,
' or append a caller-supplied ORDER BY that CheckOrderHistoryOrderBy vets first, and then fills a
' clsDtOrderHistory or clsDsOrderHistory through a SqlDataAdapter. The ParamArray variants take
' each column name from its parameter name, so "@StoreID" filters column [StoreID], and the Like
' variants switch string values to LIKE. Any failure other than a thread abort reaches the caller
' as an ApplicationException wrapping the original error.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderHistory

    'Note: Do not change or add to this file.
    'Instead use the next available clsDbOrderHistory.*.vb file that does 
    'not already contain this function to make the changes.

#Region " GetDataRow Functions "


    '''<summary>Populates a strongly typed <b>clsDrOrderHistory</b> object 
    '''  with the first matching row from table "OrderHistory".</summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrOrderHistory
        ' Stays Nothing when the query returns no rows, so callers must check for Nothing before
        ' reading any field.
        Dim drData As clsDrOrderHistory = Nothing

        Try
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory]"
            ' Fill opens scConnection if it is closed and closes it again afterwards, so the
            ' caller may pass it open or closed; an already open connection is left open.
            Using sqlCmd As New SqlCommand(strSql, scConnection)
                ' The timeout is in seconds; a query running past it raises a SqlException, which
                ' the general handler below wraps.
                sqlCmd.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    Using dtData As New clsDtOrderHistory
                        sdaAdapter.Fill(dtData)
                        ' No ORDER BY is sent, so the row taken is whichever one the server
                        ' returns first, not a defined first row.
                        If (dtData.Rows.Count > 0) Then
                            ' The cast relies on clsDtOrderHistory creating its rows as
                            ' clsDrOrderHistory; any other row type would fail here and surface as
                            ' the wrapped ApplicationException.
                            drData = CType(dtData.Rows(0), clsDrOrderHistory)
                        End If 'If (dtData.Rows.Count > 0) Then
                    End Using 'dtData
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort keeps its own type instead of being wrapped as
            ' an ApplicationException by the handler below.
            Throw
        Catch exp As Exception
            ' The original exception is kept as InnerException and its message appended, so
            ' callers see the method name followed by the database's own text.
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataRow: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        ' Reached only on success, since both catch blocks throw.
        Return drData
    End Function


    '''<summary>Populates a strongly typed <b>clsDrOrderHistory</b> object 
    '''  with the first matching row from table "OrderHistory".</summary>
    Friend Shared Function GetDataRow _
     (ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrOrderHistory

        Dim drData As clsDrOrderHistory = Nothing

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory]"

            ' With no parameters aspParams is an empty array, the loop adds nothing and the query
            ' runs unfiltered, just like the connection-only overload.
            For Each pmParam As SqlParameter In aspParams
                ' This check runs inside the Try, so the exception is caught below and reaches the
                ' caller wrapped, with the GetDataRow prefix in front of the parameter message.
                If (Not pmParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmParam.ParameterName)
                End If
                ' Trim strips '@' from both ends to get the column name, so parameter
                ' "@BatchNumber" yields "[BatchNumber] = @BatchNumber". A value of Nothing or
                ' DBNull becomes "= NULL", which matches no rows under SQL Server's default
                ' ANSI_NULLS setting.
                lstCriteria.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & pmParam.ParameterName)
            Next 'pmParam

            If (lstCriteria.Count > 0) Then
                ' Criteria are joined with AND, so every parameter must match; for "@StoreID" and
                ' "@CashierID" the tail becomes " WHERE [StoreID] = @StoreID AND [CashierID] =
                ' @CashierID".
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                ' The same SqlParameter objects the names were taken from are attached, so each
                ' placeholder in the WHERE text has exactly one value bound to it.
                sqlCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    Using dtData As New clsDtOrderHistory
                        sdaAdapter.Fill(dtData)
                        If (dtData.Rows.Count > 0) Then
                            drData = CType(dtData.Rows(0), clsDrOrderHistory)
                        End If 'If (dtData.Rows.Count > 0) Then
                    End Using 'dtData
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataRow: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return drData
    End Function


    '''<summary>Populates a strongly typed <b>clsDrOrderHistory</b> object 
    '''  with the first matching row from table "OrderHistory".</summary>
    Friend Shared Function GetDataRowLike _
     (ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrOrderHistory

        Dim drData As clsDrOrderHistory = Nothing

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory]"

            For Each pmParam As SqlParameter In aspParams
                If (Not pmParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmParam.ParameterName)
                End If
                ' Only values whose runtime type is String take LIKE; numbers, dates and DBNull
                ' keep "=". No wildcards are added here, so the caller puts % or _ into the value.
                ' For example, "@Comment" = "refund%" gives "[Comment] LIKE @Comment", matching
                ' comments that start with "refund".
                If (TypeOf pmParam.Value Is String) Then
                    lstCriteria.Add("[" & pmParam.ParameterName.Trim("@"c) & "] LIKE " & pmParam.ParameterName)
                Else
                    lstCriteria.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & pmParam.ParameterName)
                End If
            Next 'pmParam

            If (lstCriteria.Count > 0) Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                ' As in the other parameter overloads, the clause text and the bound values come
                ' from the same array, keeping names and placeholders in step.
                sqlCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    Using dtData As New clsDtOrderHistory
                        sdaAdapter.Fill(dtData)
                        If (dtData.Rows.Count > 0) Then
                            drData = CType(dtData.Rows(0), clsDrOrderHistory)
                        End If 'If (dtData.Rows.Count > 0) Then
                    End Using 'dtData
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataRow: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return drData
    End Function


    '''<summary>Populates a strongly typed <b>clsDrOrderHistory</b> object 
    '''  with the first matching row from table "OrderHistory".</summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection _
    , ByVal intID As Int32) As clsDrOrderHistory

        Dim drData As clsDrOrderHistory = Nothing

        Try
            ' The ID filter is fixed in the SQL text, so this overload needs no parameter-name
            ' checks.
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory] WHERE [ID] = @ID"
            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an
                ' int; the name must match the "@ID" placeholder in the text above.
                sqlCmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    Using dtData As New clsDtOrderHistory
                        sdaAdapter.Fill(dtData)
                        If (dtData.Rows.Count > 0) Then
                            drData = CType(dtData.Rows(0), clsDrOrderHistory)
                        End If 'If (dtData.Rows.Count > 0) Then
                    End Using 'dtData
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataRow: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return drData
    End Function


#End Region 'GetDataRow Functions

#Region " GetDataTable Functions "

    '''<summary>Rejects an ORDER BY clause that holds anything other than
    '''  column names, brackets, commas, periods and sort keywords.</summary>
    Private Shared Sub CheckOrderHistoryOrderBy(ByVal strOrderBy As String)
        ' Nothing, or an empty string, passes this check, and the caller then leaves ORDER BY out.
        If (strOrderBy Is Nothing) Then Return
        ' The first pass rejects any character outside letters, digits, whitespace and "_,.[]", so
        ' quotes, semicolons, parentheses and dashes fail early; for example "Date;" stops at ';'.
        For Each chrValue As Char In strOrderBy
            If (Not (Char.IsLetterOrDigit(chrValue) OrElse Char.IsWhiteSpace(chrValue) OrElse "_,.[]".IndexOf(chrValue) >= 0)) Then
                Throw New ApplicationException("Invalid character in ORDER BY clause: " & strOrderBy)
            End If
        Next 'chrValue
        ' Each comma-separated item must be one column name, optionally followed by ASC or DESC.
        Const cstrItem As String = "(\w+|\[[\w\s]+\])(\.(\w+|\[[\w\s]+\]))*(\s+(ASC|DESC))?"
        ' The pattern then checks structure: a comma-separated list of column names, each either
        ' plain word characters or a bracketed name that may contain spaces, optionally dotted,
        ' with an optional ASC or DESC in any case. "[Date] desc, ID" passes, while "Date DESC
        ' ASC" and "ID,,Date" fail. An empty or whitespace-only string also matches, because the
        ' whole list is optional.
        If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(" & cstrItem & "(\s*,\s*" & cstrItem & ")*)?\s*$", _
               System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' Like the character check, this throws inside the caller's Try, so it reaches callers
            ' wrapped by that caller's handler.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub

    '''<summary>Populates a strongly typed <b>clsDtOrderHistory</b> object 
    '''  with data from table "OrderHistory".</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) _
     As clsDtOrderHistory

        ' Left unassigned; the Return below runs only after Fill succeeds, because every catch
        ' throws.
        Dim dtData As clsDtOrderHistory

        Try
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory]"
            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    ' The table is created inside the adapter block and not disposed, since it is
                    ' the result handed back to the caller.
                    dtData = New clsDtOrderHistory
                    sdaAdapter.Fill(dtData)
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return dtData
    End Function

    '''<summary>Populates a strongly typed <b>clsDtOrderHistory</b> object 
    '''  with data from table "OrderHistory".</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String _
    , ByVal scConnection As SqlConnection) As clsDtOrderHistory

        Dim dtData As clsDtOrderHistory

        Try
            ' Checked before any SQL is built, so a rejected clause never reaches the database.
            CheckOrderHistoryOrderBy(strOrderBy)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory]"
            ' Nothing, empty and whitespace-only clauses pass the check and are left out here,
            ' giving the unsorted query.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy
            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    dtData = New clsDtOrderHistory
                    sdaAdapter.Fill(dtData)
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return dtData
    End Function



    '''<summary>Populates a strongly typed <b>clsDtOrderHistory</b> object 
    '''  with data from table "OrderHistory".</summary>
    Friend Shared Function GetDataTable _
     (ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtOrderHistory

        Dim dtData As clsDtOrderHistory

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory]"

            ' Same name-to-column rule as the ParamArray GetDataRow, but every matching row is
            ' kept rather than only the first.
            For Each pmParam As SqlParameter In aspParams
                If (Not pmParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmParam.ParameterName)
                End If
                lstCriteria.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & pmParam.ParameterName)
            Next 'pmParam

            If (lstCriteria.Count > 0) Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    dtData = New clsDtOrderHistory
                    ' An empty result still returns a table with no rows, not Nothing.
                    sdaAdapter.Fill(dtData)
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return dtData
    End Function


    '''<summary>Populates a strongly typed <b>clsDtOrderHistory</b> object 
    '''  with data from table "OrderHistory".</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String _
    , ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtOrderHistory

        Dim dtData As clsDtOrderHistory

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory]"

            For Each pmParam As SqlParameter In aspParams
                If (Not pmParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmParam.ParameterName)
                End If
                lstCriteria.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & pmParam.ParameterName)
            Next 'pmParam

            If (lstCriteria.Count > 0) Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' ORDER BY is checked and appended only after the WHERE clause is built, because SQL
            ' requires ORDER BY to follow WHERE; "Date DESC" with "@StoreID" gives "... WHERE
            ' [StoreID] = @StoreID ORDER BY Date DESC".
            CheckOrderHistoryOrderBy(strOrderBy)
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    dtData = New clsDtOrderHistory
                    sdaAdapter.Fill(dtData)
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return dtData
    End Function


    '''<summary>Populates a strongly typed <b>clsDtOrderHistory</b> object 
    '''  with data from table "OrderHistory".</summary>
    Friend Shared Function GetDataTableLike _
     (ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtOrderHistory

        Dim dtData As clsDtOrderHistory

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory]"

            For Each pmParam As SqlParameter In aspParams
                If (Not pmParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmParam.ParameterName)
                End If
                ' Same LIKE-for-strings rule as GetDataRowLike; a string "@Comment" with an Int32
                ' "@StoreID" gives "[Comment] LIKE @Comment AND [StoreID] = @StoreID".
                If (TypeOf pmParam.Value Is String) Then
                    lstCriteria.Add("[" & pmParam.ParameterName.Trim("@"c) & "] LIKE " & pmParam.ParameterName)
                Else
                    lstCriteria.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & pmParam.ParameterName)
                End If
            Next 'pmParam

            If (lstCriteria.Count > 0) Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                ' Parameters are bound only after the clause text is complete, so the command is
                ' built once with both in place.
                sqlCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    dtData = New clsDtOrderHistory
                    sdaAdapter.Fill(dtData)
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return dtData
    End Function


    '''<summary>Populates a strongly typed <b>clsDtOrderHistory</b> object 
    '''  with data from table "OrderHistory".</summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String _
    , ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtOrderHistory

        Dim dtData As clsDtOrderHistory

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory]"

            For Each pmParam As SqlParameter In aspParams
                If (Not pmParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pmParam.ParameterName)
                End If
                If (TypeOf pmParam.Value Is String) Then
                    lstCriteria.Add("[" & pmParam.ParameterName.Trim("@"c) & "] LIKE " & pmParam.ParameterName)
                Else
                    lstCriteria.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & pmParam.ParameterName)
                End If
            Next 'pmParam

            If (lstCriteria.Count > 0) Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' Sorting is added after the LIKE criteria for the same clause-order reason as in
            ' GetDataTableSort with parameters.
            CheckOrderHistoryOrderBy(strOrderBy)
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    dtData = New clsDtOrderHistory
                    ' Rows come back in the validated ORDER BY order, or in server order when no
                    ' clause was given.
                    sdaAdapter.Fill(dtData)
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return dtData
    End Function


    '''<summary>Populates a strongly typed <b>clsDtOrderHistory</b> object 
    '''  with data from table "OrderHistory".</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection _
    , ByVal intID As Int32) As clsDtOrderHistory

        Dim dtData As clsDtOrderHistory

        Try
            ' Returns a table rather than a single row, so the caller gets every row with that ID,
            ' or an empty table when there is none.
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory] WHERE [ID] = @ID"
            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    dtData = New clsDtOrderHistory
                    sdaAdapter.Fill(dtData)
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return dtData
    End Function


    '''<summary>Populates a strongly typed <b>clsDtOrderHistory</b> object 
    '''  with data from table "OrderHistory".</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String _
    , ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtOrderHistory

        Dim dtData As clsDtOrderHistory

        Try
            ' Here the check comes before building SQL; because the WHERE text is fixed, appending
            ' ORDER BY right after it keeps the required clause order.
            CheckOrderHistoryOrderBy(strOrderBy)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory] WHERE [ID] = @ID"
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy
            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                ' Bound after the ORDER BY text is appended; the clause holds only column names,
                ' so @ID is still the sole placeholder.
                sqlCmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    dtData = New clsDtOrderHistory
                    sdaAdapter.Fill(dtData)
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        Return dtData
    End Function


#End Region 'GetDataTable Functions


#Region " GetDataSet Functions "

    '''<summary>Populates a strongly typed <b>clsDsOrderHistory</b> object 
    '''  with data from table "OrderHistory".</summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) _
     As clsDsOrderHistory

        Dim dsData As clsDsOrderHistory

        Try
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp]" & _
             " FROM [OrderHistory]"
            Using sqlCmd As New SqlCommand(strSql, scConnection)
                sqlCmd.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(sqlCmd)
                    dsData = New clsDsOrderHistory
                    ' Results go into the data set's table named "OrderHistory": Fill uses an
                    ' existing table of that name in clsDsOrderHistory, or adds one if none
                    ' exists.
                    sdaAdapter.Fill(dsData, "OrderHistory")
                End Using 'sdaAdapter
            End Using 'sqlCmd
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException _
             ("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & exp.Message, exp)
        End Try

        ' Reached only after a successful Fill, since the catch blocks above always throw.
        Return dsData
    End Function


#End Region 'GetDataSet Functions

End Class 'clsDbOrderHistory
