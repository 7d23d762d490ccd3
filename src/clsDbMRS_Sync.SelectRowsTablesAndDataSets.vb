' Reads rows of the MRS_Sync table from SQL Server into typed row, table and dataset objects,
' using the connection string in Settings.RmsConnectionString. Every public method builds one
' SELECT of the four columns, opens its own connection, fills a fresh clsDtMRS_Sync or
' clsDsMRS_Sync, and closes everything before returning. Filters arrive either as a SyncID integer
' or as SqlParameter objects whose names become column conditions. Caller-supplied parameter names
' and ORDER BY text are checked against the fixed column list through IsColumnName and
' CheckedOrderBy before any SQL is built. Any failure reaches the caller as an
' ApplicationException that wraps the original error.
Option Strict On
Option Explicit On

Partial Friend NotInheritable Class clsDbMRS_Sync

    ''' <summary>
    ''' Column names accepted in filter parameter names and ORDER BY terms; they must stay the same
    ''' as the columns in the SELECT lists below, because nothing else limits which identifiers
    ''' reach the SQL text.
    ''' </summary>
    Private Shared ReadOnly astrColumns() As String = {"SyncID", "MachineName", "Timestamp", "Operation"}

    ''' <summary>
    ''' Compares ordinally and ignores case, so "syncid" and "SYNCID" both pass, while "Sync ID" or
    ''' "[SyncID]" with brackets still attached do not.
    ''' </summary>
    Private Shared Function IsColumnName(ByVal strName As String) As Boolean
        Return Array.Exists(astrColumns, Function(strColumn) String.Equals(strColumn, strName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Accepts a comma-separated list in which each term is one column, optionally in square
    ''' brackets, followed by at most ASC or DESC; anything else throws. For example "[Timestamp]
    ''' desc, SyncID" passes, while "Timestamp DESC, " fails on its empty last term and "MachineName
    ''' COLLATE x" fails with three words.
    ''' </summary>
    Private Shared Function CheckedOrderBy(ByVal strOrderBy As String) As String
        ' A Nothing argument becomes an empty string, which splits into one empty term and so
        ' throws; an ORDER BY can therefore never be left blank.
        For Each strPart As String In If(strOrderBy, "").Split(","c)
            ' Only spaces separate words, so a tab between column and direction leaves a single
            ' word that fails the column lookup.
            Dim astrWords() As String = strPart.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' Leading and trailing brackets are stripped only for the lookup, and the direction is
            ' upper-cased only for the comparison, so "desc" is accepted.
            If astrWords.Length < 1 OrElse astrWords.Length > 2 OrElse Not IsColumnName(astrWords(0).TrimStart("["c).TrimEnd("]"c)) OrElse _
                    (astrWords.Length = 2 AndAlso Array.IndexOf(New String() {"ASC", "DESC"}, astrWords(1).ToUpperInvariant()) < 0) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next
        ' The text is returned exactly as given, brackets and casing included, and appended to the
        ' SQL after it has passed the checks.
        Return strOrderBy
    End Function

#Region "TableAdapter Get Methods with Parameters..."

#Region "GetDataRowLike"

    ''' <summary>
    ''' Returns the first row whose columns match every parameter, with String values compared by
    ''' LIKE and all others by equality, or Nothing when no row matches.
    ''' </summary>
    Friend Overloads Shared Function GetDataRowLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrMRS_Sync
        Dim drFilled As clsDrMRS_Sync = Nothing

        Try
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"
            For Each paramSelected As System.Data.SqlClient.SqlParameter In aspParams
                ' The parameter name doubles as the placeholder in the generated SQL, so it must
                ' carry the "@" prefix the SQL Server provider expects.
                If Not paramSelected.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSelected.ParameterName)
                End If
                ' Trim removes "@" from both ends; the remaining name must be one of the known
                ' columns, and it is then bracketed into the WHERE clause.
                If Not IsColumnName(paramSelected.ParameterName.Trim(New Char() {"@"c})) Then
                    Throw New System.ApplicationException("Parameter name is not a column. Parameter: " & paramSelected.ParameterName)
                End If
                ' A String value switches the condition to LIKE, so the caller controls wildcards:
                ' @MachineName = "WS%" matches every name starting with WS, and a value without %
                ' or _ behaves like equality. An Integer, such as a SyncID, uses "=".
                If TypeOf paramSelected.Value Is String Then
                    lstWhere.Add("[" & paramSelected.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & paramSelected.ParameterName)
                Else
                    lstWhere.Add("[" & paramSelected.ParameterName.Trim(New Char() {"@"c}) & "] = " & paramSelected.ParameterName)
                End If
            Next
            ' With no parameters there is no WHERE clause, so the whole table is read and only its
            ' first row is kept.
            If lstWhere.Count > 0 Then
                ' Conditions are ANDed, e.g. @MachineName and @Operation produce "WHERE
                ' [MachineName] LIKE @MachineName AND [Operation] = @Operation".
                strSqlSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Each call opens its own connection, which is drawn from and returned to the ADO.NET
            ' pool; no connection is shared between calls.
            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    ' Queries that run longer than 15 seconds fail with a SqlException, which the
                    ' outer catch wraps.
                    cmdSelected.CommandTimeout = 15
                    ' The caller's SqlParameter objects themselves are attached here, and a
                    ' SqlParameter can belong to only one command's collection at a time.
                    cmdSelected.Parameters.AddRange(aspParams)
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        Using dtSelected As New clsDtMRS_Sync()
                            daSelected.Fill(dtSelected)
                            ' Only the first row is returned; further matches are dropped, and
                            ' their order is whatever the server returns since there is no ORDER
                            ' BY.
                            If dtSelected.Rows.Count > 0 Then
                                drFilled = CType(dtSelected.Rows(0), clsDrMRS_Sync)
                            End If
                        End Using
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so it is not wrapped as a data error.
            Throw
        Catch ex As Exception
            ' Every other failure, including the ApplicationExceptions thrown by the parameter
            ' checks above, is wrapped here, and the original error is kept as the inner
            ' exception.
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return drFilled

    End Function

#End Region

#Region "GetDataRow"

    ''' <summary>
    ''' Looks up rows by SyncID and returns the first one, or Nothing when no row has that value.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intSyncID As Integer) As clsDrMRS_Sync
        Dim drFilled As clsDrMRS_Sync = Nothing

        Try
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID"
            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15

                    ' AddWithValue infers the SQL type from the Integer argument, so the
                    ' comparison is done as an int.
                    cmdSelected.Parameters.AddWithValue("@SyncID", intSyncID)
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        Using dtSelected As New clsDtMRS_Sync()
                            daSelected.Fill(dtSelected)
                            If dtSelected.Rows.Count > 0 Then
                                drFilled = CType(dtSelected.Rows(0), clsDrMRS_Sync)
                            End If
                        End Using
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return drFilled

    End Function

#End Region

#End Region

#Region "TableAdapter Get Methods without Parameters..."

#Region "GetDataTable"

    ''' <summary>
    ''' Reads every row of the table with no filter or ordering and returns them in a new
    ''' clsDtMRS_Sync.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtMRS_Sync
        Dim dtFilled As clsDtMRS_Sync

        Try
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"
            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        ' The table is created only after the connection and command exist; if any
                        ' step fails, the catch throws, so an unassigned table is never returned.
                        dtFilled = New clsDtMRS_Sync()
                        daSelected.Fill(dtFilled)
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return dtFilled

    End Function

    ''' <summary>
    ''' Reads the whole table ordered by the caller's text, which must pass CheckedOrderBy, e.g.
    ''' "Timestamp DESC".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtMRS_Sync
        Dim dtFilled As clsDtMRS_Sync

        Try
            ' CheckedOrderBy runs while the SQL string is built, so a bad order throws before any
            ' connection is opened.
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]" & _
                    " ORDER BY " & CheckedOrderBy(strOrderBy)
            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        dtFilled = New clsDtMRS_Sync()
                        daSelected.Fill(dtFilled)
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return dtFilled

    End Function

#End Region

#Region "GetDataTable"

    ''' <summary>
    ''' Unlike the Like methods, this overload compares every parameter with "=", String values
    ''' included, so "WS%" matches only that literal text.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtMRS_Sync
        Dim dtFilled As clsDtMRS_Sync

        Try
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"
            For Each paramSelected As System.Data.SqlClient.SqlParameter In aspParams
                If Not paramSelected.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSelected.ParameterName)
                End If
                If Not IsColumnName(paramSelected.ParameterName.Trim(New Char() {"@"c})) Then
                    Throw New System.ApplicationException("Parameter name is not a column. Parameter: " & paramSelected.ParameterName)
                End If
                ' Each name has already passed both checks, so only known column names are placed
                ' inside the brackets.
                lstWhere.Add("[" & paramSelected.ParameterName.Trim(New Char() {"@"c}) & "] = " & paramSelected.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSqlSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15
                    cmdSelected.Parameters.AddRange(aspParams)
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        dtFilled = New clsDtMRS_Sync()
                        daSelected.Fill(dtFilled)
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return dtFilled

    End Function

    ''' <summary>
    ''' Same exact-match filtering as the parameter overload of GetDataTable, with ORDER BY appended
    ''' after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtMRS_Sync
        Dim dtFilled As clsDtMRS_Sync

        Try
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"
            For Each paramSelected As System.Data.SqlClient.SqlParameter In aspParams
                If Not paramSelected.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSelected.ParameterName)
                End If
                If Not IsColumnName(paramSelected.ParameterName.Trim(New Char() {"@"c})) Then
                    Throw New System.ApplicationException("Parameter name is not a column. Parameter: " & paramSelected.ParameterName)
                End If
                lstWhere.Add("[" & paramSelected.ParameterName.Trim(New Char() {"@"c}) & "] = " & paramSelected.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSqlSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The order is checked after the parameters, so a bad parameter name is reported
            ' before a bad sort.
            strSqlSelect &= " ORDER BY " & CheckedOrderBy(strOrderBy)

            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15
                    cmdSelected.Parameters.AddRange(aspParams)
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        dtFilled = New clsDtMRS_Sync()
                        daSelected.Fill(dtFilled)
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return dtFilled

    End Function

#End Region

#Region "GetDataTableLike"

    ''' <summary>
    ''' Returns every matching row, with String values compared by LIKE and all others by "="; with
    ''' no parameters it returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtMRS_Sync
        Dim dtFilled As clsDtMRS_Sync

        Try
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"
            For Each paramSelected As System.Data.SqlClient.SqlParameter In aspParams
                If Not paramSelected.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSelected.ParameterName)
                End If
                If Not IsColumnName(paramSelected.ParameterName.Trim(New Char() {"@"c})) Then
                    Throw New System.ApplicationException("Parameter name is not a column. Parameter: " & paramSelected.ParameterName)
                End If
                ' The value's runtime type picks the operator, so a DBNull or boxed number always
                ' gets "=" even for a text column.
                If TypeOf paramSelected.Value Is String Then
                    lstWhere.Add("[" & paramSelected.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & paramSelected.ParameterName)
                Else
                    lstWhere.Add("[" & paramSelected.ParameterName.Trim(New Char() {"@"c}) & "] = " & paramSelected.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSqlSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15
                    cmdSelected.Parameters.AddRange(aspParams)
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        dtFilled = New clsDtMRS_Sync()
                        daSelected.Fill(dtFilled)
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return dtFilled

    End Function

    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtMRS_Sync
        Dim dtFilled As clsDtMRS_Sync

        Try
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"
            For Each paramSelected As System.Data.SqlClient.SqlParameter In aspParams
                If Not paramSelected.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & paramSelected.ParameterName)
                End If
                If Not IsColumnName(paramSelected.ParameterName.Trim(New Char() {"@"c})) Then
                    Throw New System.ApplicationException("Parameter name is not a column. Parameter: " & paramSelected.ParameterName)
                End If
                If TypeOf paramSelected.Value Is String Then
                    lstWhere.Add("[" & paramSelected.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & paramSelected.ParameterName)
                Else
                    lstWhere.Add("[" & paramSelected.ParameterName.Trim(New Char() {"@"c}) & "] = " & paramSelected.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSqlSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The ORDER BY must come after the WHERE clause in the SQL text, so it is appended
            ' only once all conditions are joined.
            strSqlSelect &= " ORDER BY " & CheckedOrderBy(strOrderBy)

            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15
                    cmdSelected.Parameters.AddRange(aspParams)
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        dtFilled = New clsDtMRS_Sync()
                        daSelected.Fill(dtFilled)
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return dtFilled

    End Function

#End Region

#Region "GetDataTable"

    ''' <summary>
    ''' Returns a table holding every row with the given SyncID, which is empty when there is none.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intSyncID As Integer) As clsDtMRS_Sync
        Dim dtFilled As clsDtMRS_Sync

        Try
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID"
            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15

                    cmdSelected.Parameters.AddWithValue("@SyncID", intSyncID)
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        dtFilled = New clsDtMRS_Sync()
                        daSelected.Fill(dtFilled)
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return dtFilled

    End Function

    ''' <summary>
    ''' Filters by SyncID like the overload above, then orders the result by the checked ORDER BY
    ''' text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intSyncID As Integer) As clsDtMRS_Sync
        Dim dtFilled As clsDtMRS_Sync

        Try
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync] WHERE [SyncID] = @SyncID" & _
                    " ORDER BY " & CheckedOrderBy(strOrderBy)
            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15

                    cmdSelected.Parameters.AddWithValue("@SyncID", intSyncID)
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        dtFilled = New clsDtMRS_Sync()
                        daSelected.Fill(dtFilled)
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataTable: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return dtFilled

    End Function

#End Region

#End Region


#Region "GetDataSet Methods..."

#Region "GetDataSet"

    ''' <summary>
    ''' Reads the whole table into a new clsDsMRS_Sync rather than into a stand-alone table.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsMRS_Sync
        Dim dsFilled As clsDsMRS_Sync

        Try
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"
            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        dsFilled = New clsDsMRS_Sync()
                        ' The rows go into the DataSet table named "MRS_Sync"; the adapter uses a
                        ' table of that name if the dataset already has one and creates one if
                        ' not.
                        daSelected.Fill(dsFilled, "MRS_Sync")
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return dsFilled

    End Function

    ''' <summary>
    ''' Reads the whole table into a new clsDsMRS_Sync ordered by the checked ORDER BY text; invalid
    ''' text throws before the connection opens.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsMRS_Sync
        Dim dsFilled As clsDsMRS_Sync

        Try
            Dim strSqlSelect As String = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]" & _
                    " ORDER BY " & CheckedOrderBy(strOrderBy)
            Using cnSelected = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnSelected.Open()
                Using cmdSelected = New System.Data.SqlClient.SqlCommand(strSqlSelect, cnSelected)
                    cmdSelected.CommandTimeout = 15
                    Using daSelected = New System.Data.SqlClient.SqlDataAdapter(cmdSelected)
                        dsFilled = New clsDsMRS_Sync()
                        ' Uses the same "MRS_Sync" table name as GetDataSet, so callers find the
                        ' sorted rows in the same place.
                        daSelected.Fill(dsFilled, "MRS_Sync")
                    End Using
                End Using
                cnSelected.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Errors are wrapped with the same GetDataSet prefix as the unsorted version, and the
            ' original error is kept as the inner exception.
            Throw New System.ApplicationException("clsDbMRS_Sync.GetDataSet: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
        End Try

        Return dsFilled

    End Function

#End Region

#End Region


End Class
