' Reads rows of the OrderEntry table into the typed clsDtOrderEntry table and its clsDrOrderEntry
' rows, either by ID, by caller-supplied SqlParameter filters joined with AND, or with no filter.
' Each method builds its SQL text and opens its own SqlConnection from
' Settings.RmsConnectionString. It then fills a fresh clsDtOrderEntry through a SqlDataAdapter
' with a 15-second command timeout and disposes connection, command and adapter before returning,
' so nothing is kept between calls. The row methods hand back the first filled row or Nothing, and
' the table methods hand back the whole filled table. Filter methods take each column name from
' its parameter name, the Like variants use LIKE for String values, and the Sort variants append a
' regex-checked ORDER BY. Every failure other than ThreadAbortException is rethrown as an
' ApplicationException that keeps the original as its inner exception.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbOrderEntry

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrOrderEntry
        Dim drReturn As clsDrOrderEntry = Nothing

        Try
            Dim listFields As New List(Of String)
            ' The same 23 columns in the same order are repeated in every query below; all methods
            ' return the same typed table, so a column change has to be made in each copy.
            Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]," & _
               " [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description]," & _
               " [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
               " [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Make sure all params start with "@"
            For Each objParam As SqlParameter In aspParams
                ' The check runs before any SQL is sent, because the name serves both as
                ' placeholder and, once trimmed, as column name. This ApplicationException is
                ' itself caught by the generic Catch below and wrapped a second time.
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Trim("@"c) strips every leading and trailing "@", so "@ID" becomes "[ID] = @ID";
                ' the parameter name must therefore equal a column name apart from the "@".
                listFields.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next

            ' Do we have any fields?
            If listFields.Count > 0 Then strSql &= " WHERE " & Join(listFields.ToArray, " AND ")

            ' A new connection per call; the nested Using blocks dispose adapter, command and
            ' connection even when Open or Fill throws.
            Using dbcn As New SqlConnection(Settings.RmsConnectionString)
                dbcn.Open()

                Using dbcmd As New SqlCommand(strSql, dbcn)
                    ' Fifteen seconds; a timeout surfaces as a SqlException and is wrapped by the
                    ' Catch below like any other error.
                    dbcmd.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached, so their values and
                    ' types are what the placeholders in the WHERE text bind to.
                    dbcmd.Parameters.AddRange(aspParams)
                    Using dtad As New SqlDataAdapter(dbcmd)
                        Using dtrv_temp As New clsDtOrderEntry
                            dtad.Fill(dtrv_temp)
                            ' Only the first row is kept; further matches are dropped with the
                            ' temporary table. The DirectCast needs clsDtOrderEntry to produce
                            ' clsDrOrderEntry rows, otherwise an InvalidCastException is thrown
                            ' and wrapped below.
                            If dtrv_temp.Rows.Count > 0 Then drReturn = DirectCast(dtrv_temp.Rows(0), clsDrOrderEntry)
                        End Using
                    End Using
                End Using

                dbcn.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not turned into an ApplicationException
            ' like other failures.
            Throw
        Catch exp As Exception
            ' The original exception becomes InnerException and its message is appended, so
            ' callers see both this context and the cause.
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & exp.Message, exp)
        End Try

        Return drReturn
    End Function

    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrOrderEntry
        Dim drReturn As clsDrOrderEntry = Nothing

        Try
            Dim listFields As New List(Of String)
            Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]," & _
               " [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description]," & _
               " [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
               " [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Make sure all params start with "@"
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' The choice rests on the runtime type of Value: a String picks LIKE, while
                ' anything else, including DBNull.Value or Nothing, picks equality.
                If TypeOf objParam.Value Is String Then
                    listFields.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    ' Numbers, dates and other non-string values keep exact equality, since LIKE
                    ' is a string comparison.
                    listFields.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next

            ' Do we have any fields?
            If listFields.Count > 0 Then strSql &= " WHERE " & Join(listFields.ToArray, " AND ")

            Using dbcn As New SqlConnection(Settings.RmsConnectionString)
                dbcn.Open()

                Using dbcmd As New SqlCommand(strSql, dbcn)
                    dbcmd.CommandTimeout = 15
                    dbcmd.Parameters.AddRange(aspParams)
                    Using dtad As New SqlDataAdapter(dbcmd)
                        Using dtrv_temp As New clsDtOrderEntry
                            dtad.Fill(dtrv_temp)
                            If dtrv_temp.Rows.Count > 0 Then drReturn = DirectCast(dtrv_temp.Rows(0), clsDrOrderEntry)
                        End Using
                    End Using
                End Using

                dbcn.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & exp.Message, exp)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Lookup by the ID column alone; returns the row whose ID equals intID, or Nothing when no row
    ''' has it. Should several rows share the ID, only the first filled is returned.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrOrderEntry
        Dim drReturn As clsDrOrderEntry = Nothing

        Try
            Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]," & _
               " [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description]," & _
               " [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
               " [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]" & _
               " WHERE [ID] = @ID"

            Using dbcn As New SqlConnection(Settings.RmsConnectionString)
                dbcn.Open()

                Using dbcmd As New SqlCommand(strSql, dbcn)
                    dbcmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so the
                    ' placeholder is sent as an int.
                    dbcmd.Parameters.AddWithValue("@ID", intID)
                    Using dtad As New SqlDataAdapter(dbcmd)
                        Using dtrv_temp As New clsDtOrderEntry
                            dtad.Fill(dtrv_temp)
                            ' drReturn stays Nothing when the ID is not found, so callers must
                            ' test for Nothing instead of expecting an exception.
                            If dtrv_temp.Rows.Count > 0 Then drReturn = DirectCast(dtrv_temp.Rows(0), clsDrOrderEntry)
                        End Using
                    End Using
                End Using

                dbcn.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & exp.Message, exp)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Returns every row of OrderEntry with no filter or ordering. The table is created anew on
    ''' each call and belongs to the caller; an empty table, not Nothing, comes back when OrderEntry
    ''' has no rows.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtOrderEntry
        Dim dtrv_DataTable As clsDtOrderEntry

        Try
            Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]," & _
               " [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description]," & _
               " [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
               " [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            Using dbcn As New SqlConnection(Settings.RmsConnectionString)
                dbcn.Open()

                Using dbcmd As New SqlCommand(strSql, dbcn)
                    dbcmd.CommandTimeout = 15
                    Using dtad As New SqlDataAdapter(dbcmd)
                        ' Created inside the adapter's Using but not in a Using of its own, so it
                        ' outlives the block and can be returned.
                        dtrv_DataTable = New clsDtOrderEntry
                        dtad.Fill(dtrv_DataTable)
                    End Using
                End Using

                dbcn.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & exp.Message, exp)
        End Try

        ' dtrv_DataTable is always assigned when this line is reached, because every failure path
        ' leaves through a Throw.
        Return dtrv_DataTable
    End Function

    ''' <summary>
    ''' Returns all rows ordered by strOrderBy. The ORDER BY text cannot be a SQL parameter, so it
    ''' is concatenated, and the regular expression below first limits it to a comma-separated list
    ''' of word-character column names, optionally bracketed, each with an optional ASC or DESC in
    ''' any case. "StoreID DESC, [ID]" passes; Nothing, an empty string, "LEN(Description)" or "ID;
    ''' x" fail with an ApplicationException that the Catch wraps again.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtOrderEntry
        Dim dtrv_DataTable As clsDtOrderEntry

        Try
            ' Only allow column names with an optional sort direction
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' The checked text is appended exactly as given. A name that fits the pattern but is
            ' not a column of OrderEntry fails at the server and is wrapped below.
            Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]," & _
               " [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description]," & _
               " [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
               " [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry] ORDER BY " & strOrderBy

            Using dbcn As New SqlConnection(Settings.RmsConnectionString)
                dbcn.Open()

                Using dbcmd As New SqlCommand(strSql, dbcn)
                    dbcmd.CommandTimeout = 15
                    Using dtad As New SqlDataAdapter(dbcmd)
                        dtrv_DataTable = New clsDtOrderEntry
                        dtad.Fill(dtrv_DataTable)
                    End Using
                End Using

                dbcn.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & exp.Message, exp)
        End Try

        Return dtrv_DataTable
    End Function

    ''' <summary>
    ''' Returns all rows matching every parameter by equality, with the WHERE clause built as in
    ''' GetDataRow with parameters; with no parameters the whole table comes back. The table is new
    ''' per call and owned by the caller.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry
        Dim dtrv_DataTable As clsDtOrderEntry

        Try
            Dim listFields As New List(Of String)
            Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]," & _
               " [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description]," & _
               " [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
               " [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Make sure all params start with "@"
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                listFields.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next

            ' Do we have any fields?
            If listFields.Count > 0 Then strSql &= " WHERE " & Join(listFields.ToArray, " AND ")

            Using dbcn As New SqlConnection(Settings.RmsConnectionString)
                dbcn.Open()

                Using dbcmd As New SqlCommand(strSql, dbcn)
                    dbcmd.CommandTimeout = 15
                    dbcmd.Parameters.AddRange(aspParams)
                    Using dtad As New SqlDataAdapter(dbcmd)
                        dtrv_DataTable = New clsDtOrderEntry
                        dtad.Fill(dtrv_DataTable)
                    End Using
                End Using

                dbcn.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & exp.Message, exp)
        End Try

        Return dtrv_DataTable
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry
        Dim dtrv_DataTable As clsDtOrderEntry

        Try
            Dim listFields As New List(Of String)
            Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]," & _
               " [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description]," & _
               " [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
               " [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Make sure all params start with "@"
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                listFields.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next

            ' Do we have any fields?
            If listFields.Count > 0 Then strSql &= " WHERE " & Join(listFields.ToArray, " AND ")
            ' Only allow column names with an optional sort direction
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' ORDER BY must follow WHERE in SQL, so it is appended only once the filter text is
            ' complete. The pattern check just above runs first, so an invalid sort throws before
            ' any connection is opened.
            strSql &= " ORDER BY " & strOrderBy

            Using dbcn As New SqlConnection(Settings.RmsConnectionString)
                dbcn.Open()

                Using dbcmd As New SqlCommand(strSql, dbcn)
                    dbcmd.CommandTimeout = 15
                    dbcmd.Parameters.AddRange(aspParams)
                    Using dtad As New SqlDataAdapter(dbcmd)
                        dtrv_DataTable = New clsDtOrderEntry
                        dtad.Fill(dtrv_DataTable)
                    End Using
                End Using

                dbcn.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & exp.Message, exp)
        End Try

        Return dtrv_DataTable
    End Function

    ''' <summary>
    ''' Table form of GetDataRowLike: every row where String-valued parameters match by LIKE and all
    ''' other parameters by equality, joined with AND.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry
        Dim dtrv_DataTable As clsDtOrderEntry

        Try
            Dim listFields As New List(Of String)
            Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]," & _
               " [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description]," & _
               " [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
               " [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Make sure all params start with "@"
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                If TypeOf objParam.Value Is String Then
                    listFields.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    listFields.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next

            ' Do we have any fields?
            If listFields.Count > 0 Then strSql &= " WHERE " & Join(listFields.ToArray, " AND ")

            Using dbcn As New SqlConnection(Settings.RmsConnectionString)
                dbcn.Open()

                Using dbcmd As New SqlCommand(strSql, dbcn)
                    dbcmd.CommandTimeout = 15
                    dbcmd.Parameters.AddRange(aspParams)
                    Using dtad As New SqlDataAdapter(dbcmd)
                        dtrv_DataTable = New clsDtOrderEntry
                        dtad.Fill(dtrv_DataTable)
                    End Using
                End Using

                dbcn.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & exp.Message, exp)
        End Try

        Return dtrv_DataTable
    End Function

    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry
        Dim dtrv_DataTable As clsDtOrderEntry

        Try
            Dim listFields As New List(Of String)
            Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]," & _
               " [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description]," & _
               " [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
               " [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Make sure all params start with "@"
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                If TypeOf objParam.Value Is String Then
                    listFields.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    listFields.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next

            ' Do we have any fields?
            If listFields.Count > 0 Then strSql &= " WHERE " & Join(listFields.ToArray, " AND ")
            ' Only allow column names with an optional sort direction
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' Same sequence as in GetDataTableSort with parameters: filter text first, then the
            ' pattern check, then ORDER BY.
            strSql &= " ORDER BY " & strOrderBy

            Using dbcn As New SqlConnection(Settings.RmsConnectionString)
                dbcn.Open()

                Using dbcmd As New SqlCommand(strSql, dbcn)
                    dbcmd.CommandTimeout = 15
                    dbcmd.Parameters.AddRange(aspParams)
                    Using dtad As New SqlDataAdapter(dbcmd)
                        dtrv_DataTable = New clsDtOrderEntry
                        dtad.Fill(dtrv_DataTable)
                    End Using
                End Using

                dbcn.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & exp.Message, exp)
        End Try

        Return dtrv_DataTable
    End Function

    ''' <summary>
    ''' Table form of the ID lookup: returns a table holding the rows whose ID equals intID, empty
    ''' when there are none, instead of the Nothing that GetDataRow(intID) gives.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtOrderEntry
        Dim dtrv_DataTable As clsDtOrderEntry

        Try
            Dim strSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]," & _
               " [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description]," & _
               " [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]," & _
               " [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]" & _
               " WHERE [ID] = @ID"

            Using dbcn As New SqlConnection(Settings.RmsConnectionString)
                dbcn.Open()

                Using dbcmd As New SqlCommand(strSql, dbcn)
                    dbcmd.CommandTimeout = 15
                    ' As in GetDataRow(intID), the Integer argument makes AddWithValue send the
                    ' placeholder as an int.
                    dbcmd.Parameters.AddWithValue("@ID", intID)
                    Using dtad As New SqlDataAdapter(dbcmd)
                        dtrv_DataTable = New clsDtOrderEntry
                        dtad.Fill(dtrv_DataTable)
                    End Using
                End Using

                dbcn.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & exp.Message, exp)
        End Try

        Return dtrv_DataTable
    End Function

End Class
