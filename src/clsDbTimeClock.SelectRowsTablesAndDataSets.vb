Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTimeClock

    ' Note:
    ' The functions within this file define queries that return entire records.


    ' select one record, based on any combination of any parameters (AND'd together).
    ' pass parameter names with the "@".
    '     example: Dim drTimeClock as clsDrTimeClock = GetDataRow(New SqlParameter("@key", "value"), New SqlParameter("@key2", "value2"))
    ' The name of the parameter must match the name of the field or property. Columns names are enclosed in brackets, like [column].
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrTimeClock
        ' Stays Nothing unless a row is found, which is the no-match result.
        Dim drTimeClock As clsDrTimeClock = Nothing

        Try
            ' Copy the parameter list into a generic list.
            Dim aListParams As New List(Of String)()

            ' Create the Select statement using the params
            Dim strSql As String = _
                    "SELECT " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[CashierID], " & _
                        "[TimeIn], " & _
                        "[TimeOut], " & _
                        "[BatchNumber], " & _
                        "[DBTimeStamp] " & _
                    "FROM [TimeClock]"

            ' Build a where clause based on passed params. (if any)
            For Each prm As SqlParameter In aspParams
                ' The parameter name doubles as the column name. "@CashierID" becomes "[CashierID]
                ' = @CashierID", so a name that is not a real column fails on the server. This
                ' throw sits inside the Try, so the caller receives it wrapped in a second
                ' ApplicationException.
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                aListParams.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next

            If aListParams.Count > 0 Then
                ' Filters can only be ANDed, never ORed. Two parameters give "WHERE [StoreID] =
                ' @StoreID AND [CashierID] = @CashierID", and an empty ParamArray adds no WHERE,
                ' so the whole table is read.
                strSql &= " WHERE " & Join(aListParams.ToArray(), " AND ")
            End If

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    ' Fifteen seconds, half the ADO.NET default of thirty. A slow query ends in a
                    ' SqlException that is rethrown wrapped.
                    cmd.CommandTimeout = 15
                    ' The caller's own SqlParameter objects join this command's collection.
                    ' ADO.NET rejects a parameter already held by another collection, so each call
                    ' needs fresh instances. Each name may appear only once per call, because a
                    ' repeated name makes the statement fail on the server.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtTimeClock
                            da.Fill(dt)
                            ' When several rows match, only the first returned is kept. No ORDER
                            ' BY is sent, so which row that is depends on the server.
                            If dt.Rows.Count > 0 Then
                                ' The cast requires clsDtTimeClock to create clsDrTimeClock rows.
                                ' Any other row type raises InvalidCastException, which the catch
                                ' below wraps.
                                drTimeClock = CType(dt.Rows(0), clsDrTimeClock)
                            End If
                        End Using
                    End Using
                End Using
                ' Closing explicitly returns the connection to the pool here. The enclosing Using
                ' would also close it, including when an exception leaves the block early.
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' Every other failure is wrapped, whether timeout, bad column or server error, keeping
            ' the original as InnerException and its message appended.
            Throw New ApplicationException("clsDbTimeClock.GetDataRow: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        ' Nothing here means no row matched. Errors never reach this line, since they are thrown.
        Return drTimeClock
    End Function

    ' select one record, based on any combination of any parameters (AND'd together).
    ' pass parameter names with the "@".
    '     example: Dim drTimeClock as clsDrTimeClock = GetDataRowLike(New SqlParameter("@key", "val%"), New SqlParameter("@key2", 5))
    ' The name of the parameter must match the name of the field or property. Columns names are enclosed in brackets, like [column].
    ' If the value is a string, the comparison will be LIKE <value>. Otherwise, "=" will be used.
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrTimeClock
        Dim drTimeClock As clsDrTimeClock = Nothing

        Try
            ' Copy the parameter list into a generic list.
            Dim aListParams As New List(Of String)()

            ' Create the Select statement using the params
            Dim strSql As String = _
                    "SELECT " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[CashierID], " & _
                        "[TimeIn], " & _
                        "[TimeOut], " & _
                        "[BatchNumber], " & _
                        "[DBTimeStamp] " & _
                    "FROM [TimeClock]"

            ' Build a where clause based on passed params. (if any)
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' Only a String value switches to LIKE. New SqlParameter("@key2", 5) still
                ' compares with "=", while "val%" matches "value". A DBNull or Nothing value also
                ' takes the "=" branch, and under standard ANSI_NULLS that matches no rows.
                If TypeOf (prm.Value) Is String Then
                    ' A string without % or _ still goes through LIKE, so characters such as [ or
                    ' _ in the value act as pattern syntax.
                    aListParams.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    aListParams.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next

            If aListParams.Count > 0 Then
                ' With no parameters the whole table is searched and the first row returned is
                ' taken.
                strSql &= " WHERE " & Join(aListParams.ToArray(), " AND ")
            End If

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtTimeClock
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' Same first-row rule as the exact-match version: with no ORDER
                                ' BY, which row wins is up to the server.
                                drTimeClock = CType(dt.Rows(0), clsDrTimeClock)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataRow: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        Return drTimeClock
    End Function

    ' Select one record, based on primary key(s)
    '     example: Dim drTimeClock as clsDrTimeClock = GetDataRow(intID)
    ' You will need to adjust or hand-code with stored procedures.
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrTimeClock
        Dim drTimeClock As clsDrTimeClock = Nothing

        Try
            ' Create the Select statement.
            Dim strSql As String = _
                    "SELECT " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[CashierID], " & _
                        "[TimeIn], " & _
                        "[TimeOut], " & _
                        "[BatchNumber], " & _
                        "[DBTimeStamp] " & _
                    "FROM [TimeClock] " & _
                    "WHERE [ID] = @ID"

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    ' AddWithValue with an Integer types the parameter as SqlDbType.Int, matching
                    ' the integer argument.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtTimeClock
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drTimeClock = CType(dt.Rows(0), clsDrTimeClock)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataRow: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        ' Nothing means no record has this ID.
        Return drTimeClock
    End Function


    ' Select the entire table.
    '     example: Dim dtTimeClock as clsDtTimeClock = GetDataTable()
    ' You will need to adjust this function yourself or hand-code with stored procedures.
    Friend Shared Function GetDataTable() As clsDtTimeClock
        Dim dtTimeClock As clsDtTimeClock

        Try
            ' Create the Select statement.
            Dim strSql As String =
                    "SELECT " &
                        "[StoreID], " &
                        "[ID], " &
                        "[CashierID], " &
                        "[TimeIn], " &
                        "[TimeOut], " &
                        "[BatchNumber], " &
                        "[DBTimeStamp] " &
                    "FROM [TimeClock]"

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dtTimeClock = New clsDtTimeClock
                        ' No matching rows gives an empty table, not Nothing.
                        da.Fill(dtTimeClock)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        ' Reached only after a successful Fill, because every failure is rethrown.
        Return dtTimeClock
    End Function


    ' Select the entire table.
    '     example: Dim dtTimeClock as clsDtTimeClock = GetDataTableSort("[TimeIn]")
    ' You will need to adjust this function yourself or hand-code with stored procedures.
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTimeClock
        Dim dtTimeClock As clsDtTimeClock

        Try
            ' Create the Select statement.
            Dim strSql As String =
                    "SELECT " &
                        "[StoreID], " &
                        "[ID], " &
                        "[CashierID], " &
                        "[TimeIn], " &
                        "[TimeOut], " &
                        "[BatchNumber], " &
                        "[DBTimeStamp] " &
                    "FROM [TimeClock] " &
                    "ORDER BY " & CheckOrderBy(strOrderBy)

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dtTimeClock = New clsDtTimeClock
                        da.Fill(dtTimeClock)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        Return dtTimeClock
    End Function


    ' Select the table filtered by the parameters, if any
    ' pass parameter names with the "@".
    '     example: Dim dtTimeClock as clsDtTimeClock = GetDataTable(New SqlParameter("@key", "value"), New SqlParameter("@key2", "value2"))
    ' The name of the parameter must match the name of the field or property. Columns names are enclosed in brackets, like [column].
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtTimeClock
        Dim dtTimeClock As clsDtTimeClock

        Try
            ' Copy the parameter list into a generic list.
            Dim aListParams As New List(Of String)()

            ' Create the Select statement using the params
            Dim strSql As String = _
                    "SELECT " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[CashierID], " & _
                        "[TimeIn], " & _
                        "[TimeOut], " & _
                        "[BatchNumber], " & _
                        "[DBTimeStamp] " & _
                    "FROM [TimeClock]"

            ' Build a where clause based on passed params. (if any)
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' Same naming rule as GetDataRow: "@Name" must match a column, and parameters are
                ' combined only with AND.
                aListParams.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next

            If aListParams.Count > 0 Then
                ' With an empty ParamArray no WHERE is added, so every row is returned, the same
                ' as the parameterless overload.
                strSql &= " WHERE " & Join(aListParams.ToArray(), " AND ")
            End If

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtTimeClock = New clsDtTimeClock
                        da.Fill(dtTimeClock)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' Rethrown as itself for the same reason as in GetDataRow: this catch must stay before
            ' the general one.
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        Return dtTimeClock
    End Function


    ' Select the table filtered by the parameters, if any
    ' pass parameter names with the "@".
    '     example: Dim dtTimeClock as clsDtTimeClock = GetDataTableSort("[TimeIn]", New SqlParameter("@key", "value"), New SqlParameter("@key2", "value2"))
    ' The name of the parameter must match the name of the field or property. Columns names are enclosed in brackets, like [column].
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTimeClock
        Dim dtTimeClock As clsDtTimeClock

        Try
            ' Copy the parameter list into a generic list.
            Dim aListParams As New List(Of String)()

            ' Create the Select statement using the params
            Dim strSql As String = _
                    "SELECT " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[CashierID], " & _
                        "[TimeIn], " & _
                        "[TimeOut], " & _
                        "[BatchNumber], " & _
                        "[DBTimeStamp] " & _
                    "FROM [TimeClock]"

            ' Build a where clause based on passed params. (if any)
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                aListParams.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next

            If aListParams.Count > 0 Then
                strSql &= " WHERE " & Join(aListParams.ToArray(), " AND ")
            End If

            ' ORDER BY must follow the WHERE clause in T-SQL, so it is appended only after the
            ' filters.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtTimeClock = New clsDtTimeClock
                        da.Fill(dtTimeClock)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        Return dtTimeClock
    End Function


    ' Select the table filtered by the parameters, if any
    ' pass parameter names with the "@".
    '     example: Dim dtTimeClock as clsDtTimeClock = GetDataTableLike(New SqlParameter("@key", "val%"), New SqlParameter("@key2", 5))
    ' The name of the parameter must match the name of the field or property. Columns names are enclosed in brackets, like [column].
    ' If the value is a string, the comparison will be LIKE <value>. Otherwise, "=" will be used.
    Friend Shared Overloads Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtTimeClock
        Dim dtTimeClock As clsDtTimeClock

        Try
            ' Copy the parameter list into a generic list.
            Dim aListParams As New List(Of String)()

            ' Create the Select statement using the params
            Dim strSql As String = _
                    "SELECT " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[CashierID], " & _
                        "[TimeIn], " & _
                        "[TimeOut], " & _
                        "[BatchNumber], " & _
                        "[DBTimeStamp] " & _
                    "FROM [TimeClock]"

            ' Build a where clause based on passed params. (if any)
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' Strings use LIKE and every other value uses "=". DBNull never matches under
                ' standard ANSI_NULLS.
                If TypeOf (prm.Value) Is String Then
                    aListParams.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    aListParams.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next

            If aListParams.Count > 0 Then
                strSql &= " WHERE " & Join(aListParams.ToArray(), " AND ")
            End If

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtTimeClock = New clsDtTimeClock
                        da.Fill(dtTimeClock)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        Return dtTimeClock
    End Function


    ' Select the table filtered by the parameters, if any
    ' pass parameter names with the "@".
    '     example: Dim dtTimeClock as clsDtTimeClock = GetDataTableLikeSort("[TimeIn]", New SqlParameter("@key", "val%"), New SqlParameter("@key2", 5))
    ' The name of the parameter must match the name of the field or property. Columns names are enclosed in brackets, like [column].
    ' If the value is a string, the comparison will be LIKE <value>. Otherwise, "=" will be used.
    Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTimeClock
        Dim dtTimeClock As clsDtTimeClock

        Try
            ' Copy the parameter list into a generic list.
            Dim aListParams As New List(Of String)()

            ' Create the Select statement using the params
            Dim strSql As String = _
                    "SELECT " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[CashierID], " & _
                        "[TimeIn], " & _
                        "[TimeOut], " & _
                        "[BatchNumber], " & _
                        "[DBTimeStamp] " & _
                    "FROM [TimeClock]"

            ' Build a where clause based on passed params. (if any)
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                If TypeOf (prm.Value) Is String Then
                    aListParams.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    aListParams.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next

            If aListParams.Count > 0 Then
                strSql &= " WHERE " & Join(aListParams.ToArray(), " AND ")
            End If

            ' The sort goes after the filters, and a rejected sort throws before the connection
            ' opens.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtTimeClock = New clsDtTimeClock
                        da.Fill(dtTimeClock)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        Return dtTimeClock
    End Function


    ' Select one record as a table, based on a primary key
    '     example: Dim dtTimeClock as clsDtTimeClock = GetDataTable(intID)
    ' You will need to adjust or hand-code with stored procedures.
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTimeClock
        Dim dtTimeClock As clsDtTimeClock

        Try
            ' Create the Select statement.
            Dim strSql As String = _
                    "SELECT " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[CashierID], " & _
                        "[TimeIn], " & _
                        "[TimeOut], " & _
                        "[BatchNumber], " & _
                        "[DBTimeStamp] " & _
                    "FROM [TimeClock] " & _
                    "WHERE [ID] = @ID"

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    ' The result is a table with zero or one row for this ID, never Nothing on a
                    ' successful read.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        dtTimeClock = New clsDtTimeClock
                        da.Fill(dtTimeClock)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        Return dtTimeClock
    End Function


    ' Select one record as a table, based on a primary key
    '     example: Dim dtTimeClock as clsDtTimeClock = GetDataTableSort("[TimeIn]", intID)
    ' You will need to adjust or hand-code with stored procedures.
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTimeClock
        Dim dtTimeClock As clsDtTimeClock

        Try
            ' Create the Select statement.
            Dim strSql As String = _
                    "SELECT " & _
                        "[StoreID], " & _
                        "[ID], " & _
                        "[CashierID], " & _
                        "[TimeIn], " & _
                        "[TimeOut], " & _
                        "[BatchNumber], " & _
                        "[DBTimeStamp] " & _
                    "FROM [TimeClock] " & _
                    "WHERE [ID] = @ID " & _
                    "ORDER BY " & CheckOrderBy(strOrderBy)

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        dtTimeClock = New clsDtTimeClock
                        da.Fill(dtTimeClock)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataTable: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        Return dtTimeClock
    End Function


    ' Select the entire table.
    '     example: Dim dsTimeClock as clsDsTimeClock = GetDataSet()
    ' You will need to adjust or hand-code with stored procedures.
    Friend Shared Function GetDataSet() As clsDsTimeClock
        Dim dsTimeClock As clsDsTimeClock

        Try
            ' Create the Select statement.
            Dim strSql As String =
                    "SELECT " &
                        "[StoreID], " &
                        "[ID], " &
                        "[CashierID], " &
                        "[TimeIn], " &
                        "[TimeOut], " &
                        "[BatchNumber], " &
                        "[DBTimeStamp] " &
                    "FROM [TimeClock]"

            ' Fill the DbDataset.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dsTimeClock = New clsDsTimeClock
                        ' Rows go into the data set's table named "TimeClock". ADO.NET fills that
                        ' table if it exists and otherwise adds a new one under that name.
                        da.Fill(dsTimeClock, "TimeClock")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & exp.Message, exp)
        End Try

        ' Only assigned inside the Try, so reaching this line means the fill succeeded.
        Return dsTimeClock
    End Function


    ' Accepts only a list of column names, each optionally followed by ASC or DESC.
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' The pattern accepts one or more comma-separated column names, each optionally bracketed,
        ' optionally prefixed by one qualifier and a dot, and optionally followed by ASC or DESC
        ' in any case. For example "[TimeIn] DESC, CashierID" and "t.[ID] asc" pass, while
        ' "TimeIn; DELETE", "TimeIn + 1", "[Time In]" and an empty or blank string are rejected
        ' because \w allows only letters, digits and underscores.
        If Not Regex.IsMatch(strOrderBy, "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
        ' The input is returned unchanged, surrounding spaces included, so callers splice exactly
        ' what was checked. Column names are not compared with the table, so an unknown column
        ' passes here and fails on the server.
        Return strOrderBy
    End Function
End Class
