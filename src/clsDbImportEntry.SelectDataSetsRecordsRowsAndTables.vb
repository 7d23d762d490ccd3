' Reads rows of the ImportEntry table into typed ADO.NET containers: a data set
' (clsDsImportEntry), a data table (clsDtImportEntry) or its first row (clsDrImportEntry). Every
' method is Shared and keeps no state between calls. Each one builds its own SELECT of the same
' eight columns and may add a WHERE clause from the caller's SqlParameter objects, using = or, in
' the Like variants, LIKE for string values. The Sort variants add an ORDER BY only after
' CheckOrderBy has accepted the text. The query then runs through a SqlDataAdapter with a
' 15-second timeout, and failures come back wrapped in an ApplicationException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Reflection

Partial Friend NotInheritable Class clsDbImportEntry

#Region " Methods "

#Region " SELECT "

    ''' <summary>
    ''' Filters by any number of columns and sorts the result. Each parameter name, without its '@',
    ''' is used as the column name and compared with =, and the conditions are joined with AND. If
    ''' no parameters are given, the whole table is read, still sorted.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsImportEntry
        ' Purpose:          populate data set
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set

        Try

            ' build SQL statement
            Dim alsWhere As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry]"
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                ' The parameter name serves both as the SQL placeholder and, once stripped, as the
                ' column name, so it must start with '@'. This throw happens inside the Try, so
                ' the caller receives it wrapped by the general Catch below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, so "@ItemID" produces "[ItemID] =
                ' @ItemID". Parameter names must therefore match column names exactly, apart from
                ' the prefix.
                alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If alsWhere.Count > 0 Then
                ' With @ImportID and @Field, the statement becomes "... FROM [ImportEntry] WHERE
                ' [ImportID] = @ImportID AND [Field] = @Field".
                strSql &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If
            ' The sort text is appended only after CheckOrderBy accepts it. An empty or unknown
            ' sort makes CheckOrderBy throw before any command is created.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' populate data set
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' The timeout is in seconds and limits how long the query may run before SqlClient
                ' raises a timeout exception, which is then wrapped below.
                scCommand.CommandTimeout = 15
                ' The caller's own parameter objects are attached, so their values travel as typed
                ' parameters and are not written into the SQL text.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsTemp As New clsDsImportEntry
                    ' If the connection is closed, Fill opens it and closes it again afterwards.
                    ' If it is already open, Fill leaves it open. Rows go into the data set's
                    ' table named ImportEntry.
                    sdaAdapter.Fill(dsTemp, "ImportEntry")
                    Return dsTemp
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged with a bare Throw, which keeps its stack trace,
            ' instead of being wrapped like every other error.
            Throw

        Catch ex As Exception
            ' All other errors, including the '@' check above, are wrapped with the original kept
            ' as the inner exception, so the SQL or connection error stays available.
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Works like the filtered GetDataSetSort, with no ORDER BY, and string parameters are matched
    ''' with LIKE instead of =.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsImportEntry
        ' Purpose:          populate data set
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set

        Try

            ' build SQL statement
            Dim alsWhere As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry]"
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The operator depends on the runtime type of Value. A String uses LIKE, so % and
                ' _ in the value act as wildcards: @Field = "Pri%" gives "[Field] LIKE @Field" and
                ' matches any Field starting with "Pri". A string with no wildcards behaves like
                ' an equality test.
                If TypeOf spParam.Value Is System.String Then
                    alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, including Nothing and DBNull, use =. A DBNull compared
                    ' with = matches no row under SQL Server's default null handling.
                    alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If alsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If

            ' populate data set
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' As in the other variants, the same parameter objects that named the columns also
                ' supply the values.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsTemp As New clsDsImportEntry
                    sdaAdapter.Fill(dsTemp, "ImportEntry")
                    Return dsTemp
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataSetLike with the validated ORDER BY of GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsImportEntry
        ' Purpose:          populate data set
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set

        Try

            ' build SQL statement
            Dim alsWhere As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry]"
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is System.String Then
                    alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If alsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If
            ' The sort is validated after the WHERE clause is built. An invalid sort still throws
            ' before the command runs.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' populate data set
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsTemp As New clsDsImportEntry
                    sdaAdapter.Fill(dsTemp, "ImportEntry")
                    Return dsTemp
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Looks up rows by the ID column only, using a fixed parameterized WHERE, so there is no name
    ''' or '@' check.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsImportEntry
        ' Purpose:          populate data set
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set

        Try

            ' build SQL statement
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry] WHERE [ID] = @ID"

            ' populate data set
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue takes the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsTemp As New clsDsImportEntry
                    sdaAdapter.Fill(dsTemp, "ImportEntry")
                    ' When no row has this ID, the data set comes back with an empty ImportEntry
                    ' table, not Nothing.
                    Return dsTemp
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Same lookup by ID as GetDataSet, with a validated ORDER BY appended to the fixed statement.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsImportEntry
        ' Purpose:          populate data set
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set

        Try

            ' build SQL statement
            Dim strSql As String
            ' CheckOrderBy runs while the string is being built, so a bad sort throws before the
            ' SqlCommand exists and is wrapped by the Catch below.
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

            ' populate data set
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsTemp As New clsDsImportEntry
                    sdaAdapter.Fill(dsTemp, "ImportEntry")
                    Return dsTemp
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Runs the same query as GetDataSet by ID and returns a whole data set, not a row. Only the
    ''' method name in its error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsImportEntry
        ' Purpose:          populate data set to a single record
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set to a single record

        Try

            ' build SQL statement
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry] WHERE [ID] = @ID"

            ' populate data set
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsTemp As New clsDsImportEntry
                    sdaAdapter.Fill(dsTemp, "ImportEntry")
                    Return dsTemp
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetRecord: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Filters with = exactly as the filtered GetDataSetSort does, without sorting. Nothing limits
    ''' the result to one row, so every matching row is loaded.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsImportEntry
        ' Purpose:          populate data set with a single record
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set with a single record

        Try

            ' build SQL statement
            Dim alsWhere As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry]"
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If alsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If

            ' populate data set
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsTemp As New clsDsImportEntry
                    sdaAdapter.Fill(dsTemp, "ImportEntry")
                    Return dsTemp
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetRecord: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' LIKE-capable version of GetRecord. As there, every matching row is loaded into the returned
    ''' data set.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsImportEntry
        ' Purpose:          populate data set with a single record
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set with a single record

        Try

            ' build SQL statement
            Dim alsWhere As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry]"
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is System.String Then
                    alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If alsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If

            ' populate data set
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsTemp As New clsDsImportEntry
                    sdaAdapter.Fill(dsTemp, "ImportEntry")
                    Return dsTemp
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetRecord: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Reads the whole table inside the given transaction and returns only its first row, or
    ''' Nothing when the table is empty. With no ORDER BY, the query does not decide which row comes
    ''' first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbImportEntry.clsDrImportEntry
        ' Purpose:          populate data set with a single record
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set with a single record

        GetDataRow = Nothing

        Try

            ' build SQL statement
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry]"

            ' populate data row
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTemp As New clsDbImportEntry.clsDtImportEntry
                        sdaAdapter.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then
                            ' The cast relies on the typed table holding clsDrImportEntry rows.
                            ' Only row 0 is kept, and any further rows are dropped.
                            GetDataRow = CType(dtTemp.Rows(0), clsDbImportEntry.clsDrImportEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbImportEntry.clsDrImportEntry
        ' Purpose:          populate data set with a single record
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set with a single record

        GetDataRow = Nothing

        Try

            ' build SQL statement
            Dim alsWhere As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry]"
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If alsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If

            ' populate data row
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTemp As New clsDbImportEntry.clsDtImportEntry
                        sdaAdapter.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then
                            GetDataRow = CType(dtTemp.Rows(0), clsDbImportEntry.clsDrImportEntry)
                        End If
                    End Using
                End Using
                ' A SqlParameter can belong to only one command's collection at a time. Clearing
                ' here detaches the caller's parameter objects so they can be added to another
                ' command. This line runs only when the fill succeeds.
                scCommand.Parameters.Clear()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Same as the filtered GetDataRow, but string values are compared with LIKE, so a wildcard
    ''' pattern returns the first of possibly many matches.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbImportEntry.clsDrImportEntry
        ' Purpose:          populate data set with a single record
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set with a single record

        GetDataRowLike = Nothing

        Try

            ' build SQL statement
            Dim alsWhere As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry]"
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is System.String Then
                    alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    alsWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If alsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If

            ' populate data row
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTemp As New clsDbImportEntry.clsDtImportEntry
                        sdaAdapter.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then
                            GetDataRowLike = CType(dtTemp.Rows(0), clsDbImportEntry.clsDrImportEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Looks up a single ID within the transaction. It returns Nothing when no row has that ID, and
    ''' otherwise the first row filled.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbImportEntry.clsDrImportEntry
        ' Purpose:          populate data set with a single record
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data set with a single record

        GetDataRow = Nothing

        Try

            ' build SQL statement
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry] WHERE [ID] = @ID"

            ' populate data row
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTemp As New clsDbImportEntry.clsDtImportEntry
                        sdaAdapter.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then
                            GetDataRow = CType(dtTemp.Rows(0), clsDbImportEntry.clsDrImportEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Reads every row of the table within the given transaction into a new typed table. No
    ''' filtering or sorting is applied.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbImportEntry.clsDtImportEntry
        ' Purpose:          populate data table
        ' Pre-conditions:   
        ' Post-conditions:  returns populated data table

        Try

            ' build SQL statement
            Dim strSql As String
            strSql = "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] FROM [ImportEntry]"

            ' populate data table
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' The table is not wrapped in Using because it is returned. The caller owns it
                    ' and is responsible for disposing it.
                    Dim dtTemp As New clsDbImportEntry.clsDtImportEntry
                    sdaAdapter.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Guards the ORDER BY text, which is concatenated into the SQL and cannot be passed as a
    ''' parameter. Each comma-separated item must be one known column, optionally followed by ASC or
    ''' DESC.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Purpose:          accept only known columns with an optional sort direction
        ' Pre-conditions:   
        ' Post-conditions:  returns the sort clause unchanged or throws

        Dim astrColumns() As String = {"ID", "ImportID", "ItemID", "Previous", "New", "Field", "AdditionalInfo", "DBTimeStamp"}
        ' If() turns Nothing into "". Splitting "" yields one empty item, which fails the length
        ' check below, so a null or empty sort always throws.
        For Each strItem As String In If(strOrderBy, "").Split(","c)
            ' Only spaces separate words, and repeated spaces are dropped: "ItemID   DESC" gives
            ' {"ItemID", "DESC"}. A tab is not a separator, so it stays inside a word and fails
            ' the column check.
            Dim astrWords() As String = strItem.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' An item is rejected if it has zero or more than two words, if its first word (with
            ' brackets removed, compared case-insensitively) is not one of the eight columns, or
            ' if it has a second word other than ASC or DESC. Example: "[ItemID] desc, ID" passes,
            ' while "ID, , Field" fails on the empty middle item.
            If astrWords.Length < 1 OrElse astrWords.Length > 2 _
             OrElse Not astrColumns.Contains(astrWords(0).Trim(New Char() {"["c, "]"c}), StringComparer.OrdinalIgnoreCase) _
             OrElse (astrWords.Length = 2 AndAlso Not (String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) _
             OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase))) Then
                ' The message quotes the whole input. The exception is raised inside the calling
                ' method's Try and reaches its caller wrapped in another ApplicationException.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next
        ' The original text is returned unchanged, brackets and letter case included. For example,
        ' "[ItemID] desc, ID" is appended exactly as given.
        Return strOrderBy

    End Function

#End Region

#End Region

End Class
