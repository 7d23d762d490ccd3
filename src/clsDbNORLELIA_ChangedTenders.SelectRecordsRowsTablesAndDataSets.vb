' Reads rows of the NORLELIA_ChangedTenders table over SqlClient and returns them as the typed
' data set, the typed table, or the first row as a typed row. Every query selects the same seven
' columns. The filtered variants turn each SqlParameter into a WHERE condition on the column named
' after the parameter and join the conditions with AND. The "Like" variants compare string values
' with LIKE and other values with =, and the "Sort" variants append the caller's ORDER BY text as
' given. Any failure other than a thread abort is rethrown as an ApplicationException with the
' original kept as the inner exception.
Option Explicit On 
Option Strict On
Imports System.Data.SqlClient
Imports System.Collections.Generic
Partial Friend NotInheritable Class clsDbNORLELIA_ChangedTenders

    ''' <summary>
    ''' Returns every row whose columns match the given parameters, filled into the data set's
    ''' "NORLELIA_ChangedTenders" table. Each parameter name, minus its '@', is taken as a column
    ''' name, so callers name parameters after columns. No transaction is attached, so SqlClient
    ''' refuses to run this on a connection that has an open local transaction.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                                            ByVal ParamArray aspParams As SqlParameter()) _
                                            As clsDsNORLELIA_ChangedTenders
        Try
            ' Holds one condition per parameter, in the order the caller passed them; the SQL
            ' meaning does not depend on that order because every condition is joined with AND.
            Dim aWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders]"
            ' Builds a condition for each parameter from its name and value type. For example,
            ' "@TenderId" with the value "CARD%" gives "[TenderId] LIKE @TenderId", while
            ' "@BatchNumber" with the value 42 gives "[BatchNumber] = @BatchNumber".
            For Each sp As SqlParameter In aspParams
                ' The same name serves as the placeholder in the SQL text and, once stripped, as
                ' the column name. Without the '@' the placeholder would read as a column
                ' reference, so such a name is rejected before any SQL runs.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                sp.ParameterName)
                End If
                ' Only a String value selects LIKE. A DBNull or Nothing value is not a String and
                ' takes the = branch, and under SQL Server's default ANSI_NULLS setting "= NULL"
                ' matches no row.
                If TypeOf (sp.Value) Is String Then
                    ' Trim drops '@' from both ends of the name, so "@Description" becomes
                    ' "[Description]". The original name, still carrying its '@', stays on the
                    ' right-hand side as the placeholder.
                    aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
                Else
                    aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
                End If
            Next
            ' With no parameters the WHERE clause is left off entirely, so every row of the table
            ' is returned.
            If aWhere.Count > 0 Then
                ' Two parameters give, for example, " WHERE [BatchNumber] = @BatchNumber AND
                ' [TenderId] LIKE @TenderId". A row must satisfy every condition to be returned.
                strSql &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If
            Dim ds As clsDsNORLELIA_ChangedTenders
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' The timeout is in seconds. A query that runs longer than 15 seconds raises a
                ' SqlException, which the Catch below wraps.
                scCommand.CommandTimeout = 15
                ' The caller's own parameter objects are added, so their names line up with the
                ' placeholders built above. A SqlParameter that already belongs to another
                ' command's collection is rejected with an ArgumentException.
                scCommand.Parameters.AddRange(aspParams)
                Using saAdapter As New SqlDataAdapter(scCommand)
                    ds = New clsDsNORLELIA_ChangedTenders
                    ' Fill opens the connection if it is closed and returns it to its earlier
                    ' state afterwards. The source table name must match the typed data set's
                    ' table so that rows land there instead of in a new untyped table.
                    saAdapter.Fill(ds, "NORLELIA_ChangedTenders")
                End Using
            End Using
            Return ds
        Catch threadEx As Threading.ThreadAbortException
            ' Rethrowing keeps a thread abort as it is, instead of wrapping it in the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' The message prefix and the inner exception let a caller see both where the failure
            ' happened and the SqlClient cause behind it.
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetRecord: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole table and keeps only the first row returned, or returns Nothing when the
    ''' table is empty. With no ORDER BY, the query does not fix which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction) As clsDrNORLELIA_ChangedTenders
        ' Starts as Nothing, so an empty result reaches the Return below unchanged.
        Dim dr As clsDrNORLELIA_ChangedTenders = Nothing
        Try
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders]"
            ' The transaction is attached to the command. When the connection has an open local
            ' transaction, SqlClient requires the command to carry that same transaction, and
            ' passing Nothing in that state makes the command fail.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using saAdapter As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtNORLELIA_ChangedTenders
                        saAdapter.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' The cast relies on the typed table creating its rows as
                            ' clsDrNORLELIA_ChangedTenders. The row is taken before the table's
                            ' Using block ends; disposing the table does not clear its rows, so
                            ' the values stay readable.
                            dr = CType(dt.Rows(0), clsDrNORLELIA_ChangedTenders)
                        End If
                    End Using
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataRow: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
        ' Sits after the Try because an error never reaches here; only a success, with or without
        ' a row, does.
        Return dr
    End Function

    ''' <summary>
    ''' Returns the first row whose columns equal every parameter value, or Nothing when no row
    ''' matches. String values are compared with = here, unlike the Like variant.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal ParamArray aspParams As SqlParameter()) _
                                        As clsDrNORLELIA_ChangedTenders
        ' Stays Nothing unless the filtered query returns at least one row.
        Dim dr As clsDrNORLELIA_ChangedTenders = Nothing
        Try
            Dim aWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders]"
            ' Every parameter must start with '@' and be named after a column of the table,
            ' because its name is reused as both column and placeholder.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                sp.ParameterName)
                End If
                ' Uses equality for every value type. "@TenderId" with "CARD%" therefore matches
                ' only the literal text "CARD%", not a pattern.
                aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next
            If aWhere.Count > 0 Then
                ' With no parameters the query reads the whole table, and the method behaves like
                ' the overload without a parameter list.
                strSql &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Binds the values to the placeholders built in the loop, so each value reaches
                ' the server as a parameter and not as SQL text.
                scCommand.Parameters.AddRange(aspParams)
                Using saAdapter As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtNORLELIA_ChangedTenders
                        saAdapter.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            dr = CType(dt.Rows(0), clsDrNORLELIA_ChangedTenders)
                        End If
                    End Using
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataRow: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
        Return dr
    End Function

    ''' <summary>
    ''' Same as the filtered GetDataRow, except that String values are matched with LIKE. The caller
    ''' supplies any '%' or '_' wildcards inside the value, and a string without wildcards matches
    ''' like equality.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal ParamArray aspParams As SqlParameter()) _
                                            As clsDrNORLELIA_ChangedTenders
        Dim dr As clsDrNORLELIA_ChangedTenders = Nothing
        Try
            Dim aWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                sp.ParameterName)
                End If
                ' Chooses the operator per parameter, so one call can mix pattern matches on text
                ' columns with exact matches on numeric or date columns.
                If TypeOf (sp.Value) Is String Then
                    aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
                Else
                    aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
                End If
            Next
            If aWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using saAdapter As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtNORLELIA_ChangedTenders
                        saAdapter.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' Only the first matching row is kept, even when the pattern matches
                            ' many rows.
                            dr = CType(dt.Rows(0), clsDrNORLELIA_ChangedTenders)
                        End If
                    End Using
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataRow: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
        Return dr
    End Function

    ''' <summary>
    ''' Returns every row of the table in a new typed table. An empty table means no rows, never
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction) As clsDtNORLELIA_ChangedTenders
        Try
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders]"
            Dim dt As clsDtNORLELIA_ChangedTenders
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using saAdapter As New SqlDataAdapter(scCommand)
                    ' The table is created outside any Using block because it is handed to the
                    ' caller, who owns it from then on.
                    dt = New clsDtNORLELIA_ChangedTenders
                    saAdapter.Fill(dt)
                End Using
            End Using
            ' The adapter and command are already disposed here, but the filled table does not
            ' depend on them.
            Return dt
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row ordered by strOrderBy, which is placed after "ORDER BY" exactly as given,
    ''' for example "[Updated] DESC, [ID]". An empty string leaves "ORDER BY " incomplete, and the
    ''' resulting SqlException is wrapped below.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                                        ByVal stTransaction As SqlTransaction) _
                                                        As clsDtNORLELIA_ChangedTenders
        Try
            ' The ORDER BY text is joined into the command string itself, not passed as a
            ' parameter.
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders] ORDER BY " & strOrderBy
            Dim dt As clsDtNORLELIA_ChangedTenders
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using saAdapter As New SqlDataAdapter(scCommand)
                    dt = New clsDtNORLELIA_ChangedTenders
                    saAdapter.Fill(dt)
                End Using
            End Using
            Return dt
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row whose columns equal all the parameter values, in a new typed table. With
    ''' no parameters it returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal ParamArray aspParams As SqlParameter()) _
                                            As clsDtNORLELIA_ChangedTenders
        Try
            Dim aWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                sp.ParameterName)
                End If
                ' The same equality condition is built as in the filtered GetDataRow, so both
                ' methods select the same rows for the same parameters.
                aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next
            If aWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If
            Dim dt As clsDtNORLELIA_ChangedTenders
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The parameters join this command's collection, so the same objects cannot be
                ' bound to another command while this one still holds them.
                scCommand.Parameters.AddRange(aspParams)
                Using saAdapter As New SqlDataAdapter(scCommand)
                    dt = New clsDtNORLELIA_ChangedTenders
                    saAdapter.Fill(dt)
                End Using
            End Using
            Return dt
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter with the caller's ordering. strOrderBy is added after the WHERE
    ''' clause exactly as given.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                                ByVal stTransaction As SqlTransaction, _
                                                ByVal ParamArray aspParams As SqlParameter()) _
                                                As clsDtNORLELIA_ChangedTenders
        Try
            Dim aWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                sp.ParameterName)
                End If
                ' Every value, including strings, is compared with = in this method.
                aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next
            If aWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If
            ' ORDER BY must come after WHERE in the SQL. Appending it only once the filter has
            ' been added keeps that order whether or not a WHERE clause was built.
            strSql &= " ORDER BY " & strOrderBy
            Dim dt As clsDtNORLELIA_ChangedTenders
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using saAdapter As New SqlDataAdapter(scCommand)
                    dt = New clsDtNORLELIA_ChangedTenders
                    saAdapter.Fill(dt)
                End Using
            End Using
            Return dt
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every matching row in a typed table. String values are matched as LIKE patterns, and
    ''' all other values by equality.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal ParamArray aspParams As SqlParameter()) _
                                            As clsDtNORLELIA_ChangedTenders
        Try
            Dim aWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                sp.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A string held in an Object for a numeric column still produces LIKE.
                If TypeOf (sp.Value) Is String Then
                    aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
                Else
                    aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
                End If
            Next
            If aWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If
            Dim dt As clsDtNORLELIA_ChangedTenders
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using saAdapter As New SqlDataAdapter(scCommand)
                    dt = New clsDtNORLELIA_ChangedTenders
                    ' An empty result gives an empty table, not Nothing, so a caller can test
                    ' Rows.Count without a null check.
                    saAdapter.Fill(dt)
                End Using
            End Using
            Return dt
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Like GetDataTableLike, but the rows come back in the order given by strOrderBy. The ORDER BY
    ''' text is appended after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                                    ByVal stTransaction As SqlTransaction, _
                                                    ByVal ParamArray aspParams As SqlParameter()) _
                                                    As clsDtNORLELIA_ChangedTenders
        Try
            Dim aWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                sp.ParameterName)
                End If
                ' The same LIKE-or-equals rule applies as in the other Like methods. For example,
                ' "@Description" with "Refund%" becomes "[Description] LIKE @Description".
                If TypeOf (sp.Value) Is String Then
                    aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sp.ParameterName)
                Else
                    aWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "] = " & sp.ParameterName)
                End If
            Next
            If aWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If
            ' Added after the filter so the statement reads SELECT … WHERE … ORDER BY ….
            ' strOrderBy must be a valid ORDER BY list for this table.
            strSql &= " ORDER BY " & strOrderBy
            Dim dt As clsDtNORLELIA_ChangedTenders
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using saAdapter As New SqlDataAdapter(scCommand)
                    dt = New clsDtNORLELIA_ChangedTenders
                    ' Fill adds rows in the order the server returns them, so the table keeps the
                    ' requested sort.
                    saAdapter.Fill(dt)
                End Using
            End Using
            Return dt
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns all rows in a new typed data set, filled into its "NORLELIA_ChangedTenders" table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_ChangedTenders
        ' A transaction may be passed as Nothing when the connection has no open local
        ' transaction; otherwise it must be that transaction.
        Try
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders]"
            Dim ds As clsDsNORLELIA_ChangedTenders
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using saAdapter As New SqlDataAdapter(scCommand)
                    ds = New clsDsNORLELIA_ChangedTenders
                    ' Naming the source table makes Fill put the rows into the data set's table of
                    ' that name. Without a match, Fill would add a new untyped table.
                    saAdapter.Fill(ds, "NORLELIA_ChangedTenders")
                End Using
            End Using
            Return ds
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row in a new typed data set, ordered by the caller's ORDER BY text. The text
    ''' is used exactly as given.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                                        ByVal stTransaction As SqlTransaction) _
                                                        As clsDsNORLELIA_ChangedTenders
        Try
            Dim strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], " & _
                    "[Amount], [Updated] " & _
                    "FROM [NORLELIA_ChangedTenders] ORDER BY " & strOrderBy
            Dim ds As clsDsNORLELIA_ChangedTenders
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using saAdapter As New SqlDataAdapter(scCommand)
                    ds = New clsDsNORLELIA_ChangedTenders
                    ' Rows enter the named typed table in the server's sorted order.
                    saAdapter.Fill(ds, "NORLELIA_ChangedTenders")
                End Using
            End Using
            Return ds
        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Shares its message prefix with GetDataSet, so the inner exception's message tells
            ' the two failures apart.
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data" & _
                                            " from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
        End Try
    End Function

End Class
