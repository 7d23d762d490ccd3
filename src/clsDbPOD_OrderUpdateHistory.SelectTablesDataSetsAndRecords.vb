' Reads rows of the POD_OrderUpdateHistory table (columns ID, LastUpdated, RMSID) into either the
' typed table clsDtPOD_OrderUpdateHistory or the typed dataset clsDsPOD_OrderUpdateHistory. Each
' function builds one SELECT. It may then turn the names of the SqlParameters passed in into a
' WHERE clause joined with AND (exact matches, or LIKE for string values in the Like variants) and
' append the caller's ORDER BY text. It then opens its own connection from
' Settings.RmsConnectionString, runs the query through a SqlDataAdapter and closes it again. Calls
' share no state and need no particular order, and any failure except a thread abort reaches the
' caller as an ApplicationException whose InnerException is the original error.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOD_OrderUpdateHistory

    ''' <summary>
    ''' Each parameter both filters and names its column, so its name without the '@' must be a
    ''' column of the table. With no arguments the ParamArray is empty, no WHERE is added and every
    ''' row is returned. Passing Nothing for the array makes the loop throw, and the catch below
    ''' wraps that.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDtPOD_OrderUpdateHistory (Table).
        Try
            ' Create parameterised query and parameters.
            Dim aslstParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each Param As SqlParameter In aspParams
                ' The check runs inside the Try, so a bad name such as "RMSID" reaches the caller
                ' as the wrapping ApplicationException below, with this message repeated after its
                ' prefix and this exception as InnerException.
                If Not Param.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                ' Trim strips '@' from both ends, so "@RMSID" yields the clause "[RMSID] =
                ' @RMSID". The value itself never enters the SQL text and travels only through the
                ' parameter.
                aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next
            ' Example: parameters @RMSID and @ID give " WHERE [RMSID] = @RMSID AND [ID] = @ID", in
            ' the order they were passed, and a row must satisfy all of them.
            If aslstParams.Count > 0 Then strSql &= " WHERE " & Join(aslstParams.ToArray, " AND ")
            ' Connect to database, execute command and fill data table.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened here rather than left to Fill. The Using blocks dispose
                ' the command, adapter and connection even when Fill throws.
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    ' SqlCommand timeout is in seconds; a query running past 15 seconds fails and
                    ' is reported through the catch below.
                    cmd.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command. ADO.NET
                    ' refuses a parameter already contained in another command's collection, so
                    ' each call needs parameter objects that are not held by another command.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        ' Fill adds one row per result row to the new typed table; zero matches
                        ' returns an empty table rather than Nothing.
                        GetDataTable = New clsDtPOD_OrderUpdateHistory
                        da.Fill(GetDataTable)
                    End Using
                End Using
                ' This runs on the success path only; when an exception is thrown the enclosing
                ' Using still closes the connection.
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort keeps its own type instead of being wrapped by
            ' the general handler that follows.
            Throw
        Catch ex As Exception
            ' Wraps every other error and keeps the original as InnerException. The "GetDataTable"
            ' prefix in this text is shared by the Sort and Like variants below.
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same filtering as GetDataTable, followed by server-side sorting on the caller's expression.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDtPOD_OrderUpdateHistory (Table) sorted by specified Order By string.
        Try
            ' Create parameterised query and parameters.
            Dim aslstParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next
            If aslstParams.Count > 0 Then strSql &= " WHERE " & Join(aslstParams.ToArray, " AND ")
            ' strOrderBy is placed into the SQL verbatim after the WHERE clause, so it must be
            ' valid ORDER BY text for this table, for example "[LastUpdated] DESC, [ID]". An empty
            ' string leaves a bare ORDER BY that the server rejects, which surfaces as the wrapped
            ' exception.
            strSql &= " ORDER BY " & strOrderBy
            ' Connect to database, execute command and fill data table.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTableSort = New clsDtPOD_OrderUpdateHistory
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Like GetDataTable, except that each string-valued parameter is matched with LIKE, so the
    ''' caller supplies any wildcards inside the value.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDtPOD_OrderUpdateHistory (Table).
        Try
            ' Create parameterised query and parameters.
            Dim aslstParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                ' The branch is chosen by the runtime type of Value, not by SqlDbType. "AB%" gives
                ' "[RMSID] LIKE @RMSID" and matches values starting with AB, while a string
                ' without wildcards behaves like an exact match.
                If TypeOf Param.Value Is String Then
                    aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    ' Numbers, dates, DBNull.Value and an unset Value all fall here and are
                    ' compared with '='.
                    aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next
            If aslstParams.Count > 0 Then strSql &= " WHERE " & Join(aslstParams.ToArray, " AND ")
            ' Connect to database, execute command and fill data table.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTableLike = New clsDtPOD_OrderUpdateHistory
                        da.Fill(GetDataTableLike)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE-or-equals filtering of GetDataTableLike with the verbatim ORDER BY of
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDtPOD_OrderUpdateHistory (Table) sorted by specified Order By string.
        Try
            ' Create parameterised query and parameters.
            Dim aslstParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                If TypeOf Param.Value Is String Then
                    aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next
            If aslstParams.Count > 0 Then strSql &= " WHERE " & Join(aslstParams.ToArray, " AND ")
            ' The ORDER BY is appended after the WHERE clause, as SQL requires. For example, a
            ' string parameter @RMSID with order "[ID]" produces "... WHERE [RMSID] LIKE @RMSID
            ' ORDER BY [ID]".
            strSql &= " ORDER BY " & strOrderBy
            ' Connect to database, execute command and fill data table.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTableLikeSort = New clsDtPOD_OrderUpdateHistory
                        da.Fill(GetDataTableLikeSort)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row with no filter. When GetDataSet is called with no arguments, VB overload
    ''' resolution picks this version over the ParamArray overload of the same name.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDsPOD_OrderUpdateHistory (Dataset).
        Try
            ' Create query.
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            ' Connect to database, execute command and fill data set.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        GetDataSet = New clsDsPOD_OrderUpdateHistory
                        ' The second argument names the DataTable inside the dataset that receives
                        ' the rows. If the typed dataset already defines a table of that name the
                        ' rows go there; otherwise Fill creates one.
                        da.Fill(GetDataSet, "POD_OrderUpdateHistory")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered counterpart of the parameterised GetDataSetSort; a call with only the order
    ''' string resolves to this one. The order text is appended verbatim, so the same rules as in
    ''' GetDataTableSort apply.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDsPOD_OrderUpdateHistory (Dataset) sorted by specified Order By string.
        Try
            ' Create query.
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory] ORDER BY " & strOrderBy
            ' Connect to database, execute command and fill data set.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        GetDataSetSort = New clsDsPOD_OrderUpdateHistory
                        da.Fill(GetDataSetSort, "POD_OrderUpdateHistory")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same WHERE building as GetDataTable, but the rows land in the named table of a typed
    ''' dataset.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDsPOD_OrderUpdateHistory (Dataset).
        Try
            ' Create parameterised query and parameters.
            Dim aslstParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next
            ' With no parameters this query matches the parameterless GetDataSet, though a plain
            ' GetDataSet() call never reaches this overload.
            If aslstParams.Count > 0 Then strSql &= " WHERE " & Join(aslstParams.ToArray, " AND ")
            ' Connect to database, execute command and fill data set.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataSet = New clsDsPOD_OrderUpdateHistory
                        da.Fill(GetDataSet, "POD_OrderUpdateHistory")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filtered and sorted dataset form, in which the ORDER BY follows the WHERE clause built from
    ''' the parameters.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDsPOD_OrderUpdateHistory (Dataset) sorted by specified Order By string.
        Try
            ' Create parameterised query and parameters.
            Dim aslstParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next
            If aslstParams.Count > 0 Then strSql &= " WHERE " & Join(aslstParams.ToArray, " AND ")
            ' Example: @RMSID = 42 with order "[LastUpdated]" gives "... WHERE [RMSID] = @RMSID
            ' ORDER BY [LastUpdated]".
            strSql &= " ORDER BY " & strOrderBy
            ' Connect to database, execute command and fill data set.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataSetSort = New clsDsPOD_OrderUpdateHistory
                        da.Fill(GetDataSetSort, "POD_OrderUpdateHistory")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Dataset form of GetDataTableLike, where string values are LIKE patterns and all others are
    ''' exact matches.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDsPOD_OrderUpdateHistory (Dataset).
        Try
            ' Create parameterised query and parameters.
            Dim aslstParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                ' Example: @RMSID = "%7" and @ID = 3 give " WHERE [RMSID] LIKE @RMSID AND [ID] =
                ' @ID".
                If TypeOf Param.Value Is String Then
                    aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next
            If aslstParams.Count > 0 Then strSql &= " WHERE " & Join(aslstParams.ToArray, " AND ")
            ' Connect to database, execute command and fill data set.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataSetLike = New clsDsPOD_OrderUpdateHistory
                        da.Fill(GetDataSetLike, "POD_OrderUpdateHistory")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Dataset form of GetDataTableLikeSort, with strOrderBy inserted verbatim after the mixed LIKE
    ''' and '=' WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDsPOD_OrderUpdateHistory (Dataset) sorted by specified Order By string.
        Try
            ' Create parameterised query and parameters.
            Dim aslstParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                ' String values are sent as LIKE patterns, so any '%' or '_' in them acts as a
                ' wildcard; a literal underscore matches any single character.
                If TypeOf Param.Value Is String Then
                    aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    aslstParams.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next
            If aslstParams.Count > 0 Then strSql &= " WHERE " & Join(aslstParams.ToArray, " AND ")
            strSql &= " ORDER BY " & strOrderBy
            ' Connect to database, execute command and fill data set.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataSetLikeSort = New clsDsPOD_OrderUpdateHistory
                        da.Fill(GetDataSetLikeSort, "POD_OrderUpdateHistory")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same unfiltered query as the parameterless GetDataSet, so the dataset holds every
    ''' row of the table, not a single record.
    ''' </summary>
    Friend Shared Function GetRecord() As clsDsPOD_OrderUpdateHistory
        ' Retrieve records from table "POD_OrderUpdateHistory" and return results in clsDsPOD_OrderUpdateHistory (Dataset).
        Try
            ' Create query.
            Dim strSql As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            ' Connect to database, execute command and fill data set.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        GetRecord = New clsDsPOD_OrderUpdateHistory
                        ' An empty source table yields a dataset whose POD_OrderUpdateHistory
                        ' table has no rows.
                        da.Fill(GetRecord, "POD_OrderUpdateHistory")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Same wrapping as the other functions, with GetRecord named in the message and the
            ' original error kept as InnerException.
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetRecord: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

End Class
