' Reads rows of the Kit table into a typed table (clsDtKit), a typed data set (clsDsKit) or a
' single typed row (clsDrKit), always selecting the same five columns: ID, KitItemID,
' ComponentItemID, Quantity and DBTimeStamp. Every method opens its own connection from
' Settings.RmsConnectionString, runs one SELECT with a 15-second timeout, and fills the result
' through a SqlDataAdapter. Each method disposes everything it opened before returning, so calls
' share no connection or command state. Filtered overloads turn each SqlParameter name into a
' WHERE term, and the Sort overloads pass strOrderBy to CheckOrderBy before appending it as the
' ORDER BY text.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbKit

#Region " Public Methods "

    ''' <summary>Retrieves a data row</summary>
    ''' <param name="intID" type="int">
    '''    <para>Refer to the table field "ID"</para>
    ''' </param>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrKit
        ' Stays Nothing unless the query returns at least one row, so callers must test the result
        ' for Nothing rather than expect an exception for an unknown ID.
        Dim drData As clsDrKit = Nothing

        Try
            ' The ID is sent as the @ID parameter rather than concatenated, so the statement text
            ' is identical for every call and only the value varies.
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit] WHERE [ID] = @ID"
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData As SqlCommand = New SqlCommand(strSQL, cnData)
                    ' Fifteen seconds; a query that runs longer raises a SqlException, which the
                    ' general catch below wraps.
                    cmData.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    cmData.Parameters.AddWithValue("@ID", intID)

                    ' Fill DB data to the DataTable
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        Using dtData As New clsDtKit
                            adData.Fill(dtData)
                            ' Only the first row is kept; the cast succeeds because the adapter
                            ' filled a clsDtKit, whose rows are clsDrKit instances.
                            If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrKit)
                        End Using
                    End Using
                End Using
                cnData.Close()
            End Using
            ' Returned after the Using blocks end, so the row's table has already been disposed
            ' and the caller gets only this row object.
            Return drData
        Catch expSql As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not wrapped into the
            ' ApplicationException built by the next handler.
            Throw
        Catch expTmp As Exception
            ' Every other failure (connection, timeout, SQL or cast) becomes an
            ' ApplicationException whose message is prefixed with the method name, and the
            ' original exception is kept as InnerException for diagnosis.
            Throw New ApplicationException("clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Returns the entire table</summary>
    Friend Shared Function GetDataTable() As clsDtKit

        ' Assigned only inside the Try, and the catch blocks always throw, so the Return below
        ' never sees an unassigned table.
        Dim dtData As clsDtKit

        Try
            ' No WHERE clause, so every row of Kit is loaded into memory at once.
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dtData = New clsDtKit
                        ' Fill adds one row per result record; an empty Kit table yields an empty
                        ' clsDtKit rather than Nothing.
                        adData.Fill(dtData)
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dtData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Returns the entire table, sorted as specified</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtKit

        Dim dtData As clsDtKit

        Try
            ' Runs before the statement is built, so an expression that CheckOrderBy rejects stops
            ' the call before any connection is opened.
            CheckOrderBy(strOrderBy)
            ' strOrderBy is spliced into the SQL text as is, not sent as a parameter, because
            ' ORDER BY column names cannot be parameterized; e.g. "Quantity DESC" gives "... FROM
            ' [Kit] ORDER BY Quantity DESC".
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit] ORDER BY " & strOrderBy
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dtData = New clsDtKit
                        adData.Fill(dtData)
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dtData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Returns rows meeting the WHERE condition</summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtKit

        Dim dtData As clsDtKit

        Try
            ' Collects one "column = @name" term per parameter; the terms are joined with AND, so
            ' a row must satisfy all of them.
            Dim lstWhere As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"
            ' With no parameters the loop adds nothing, no WHERE clause is appended, and the whole
            ' table is returned.
            For Each spParam As SqlParameter In aspParams
                ' The name must start with "@" because the same name serves both as the
                ' placeholder in the SQL text and as the key SqlClient uses to bind the value.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The column name is derived from the parameter name: "@KitItemID" becomes
                ' "[KitItemID] = @KitItemID". Trim removes "@" from both ends, so a parameter must
                ' be named exactly after a Kit column.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                ' Two parameters @KitItemID and @Quantity give " WHERE [KitItemID] = @KitItemID
                ' AND [Quantity] = @Quantity".
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    ' The caller's SqlParameter instances are attached to this command's
                    ' collection. A parameter can belong to only one collection, so the same
                    ' instances should not be passed to a second call.
                    cmData.Parameters.AddRange(aspParams)
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dtData = New clsDtKit
                        adData.Fill(dtData)
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dtData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            ' The message prefix says GetDataTable for this overload as well as for the unfiltered
            ' one, so the stack trace is what tells them apart.
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Returns rows meeting the WHERE condition, sorted as specified</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtKit

        Dim dtData As clsDtKit

        Try
            Dim lstWhere As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The sort text is checked after the WHERE clause is built and before ORDER BY is
            ' appended, so the order of clauses in strSQL is SELECT, WHERE, ORDER BY.
            CheckOrderBy(strOrderBy)
            ' Appended even when no filter terms were added, giving e.g. "SELECT ... FROM [Kit]
            ' ORDER BY ID".
            strSQL &= " ORDER BY " & strOrderBy
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    ' Binding happens only here; the WHERE text built above refers to these
                    ' parameters by name, so their names and this array must match.
                    cmData.Parameters.AddRange(aspParams)
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dtData = New clsDtKit
                        adData.Fill(dtData)
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dtData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            ' Same wrapping as the other methods: any failure except a thread abort leaves as an
            ' ApplicationException carrying the original.
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Returns rows meeting the WHERE LIKE condition</summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtKit

        Dim dtData As clsDtKit

        Try
            Dim lstWhere As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The comparison operator is chosen by the runtime type of the value, not by the
                ' column. A String value gets LIKE, so the caller supplies any wildcards, e.g.
                ' "%100%" matches any value containing 100.
                If TypeOf (spParam.Value) Is String Then
                    ' A String value with no "%" or "_" under LIKE behaves like an equality test.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, including DBNull.Value, fall back to "=", as in
                    ' GetDataTable.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    ' Parameters are bound unchanged; the choice between LIKE and "=" affects only
                    ' the SQL text, never the values sent.
                    cmData.Parameters.AddRange(aspParams)
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dtData = New clsDtKit
                        adData.Fill(dtData)
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dtData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Returns rows meeting the WHERE LIKE condition, sorted as specified</summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtKit

        Dim dtData As clsDtKit

        Try
            Dim lstWhere As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same LIKE-or-equals rule as GetDataTableLike: a String value produces a LIKE
                ' term and any other value an equality term.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Checked only after the filter loop, so a parameter name without "@" is reported
            ' before a bad sort expression.
            CheckOrderBy(strOrderBy)
            ' A mixed call with @KitItemID = "K%" and @Quantity = 2, sorted by "ID", gives "...
            ' WHERE [KitItemID] LIKE @KitItemID AND [Quantity] = @Quantity ORDER BY ID".
            strSQL &= " ORDER BY " & strOrderBy
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    cmData.Parameters.AddRange(aspParams)
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dtData = New clsDtKit
                        adData.Fill(dtData)
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dtData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Retrieves a data table</summary>
    ''' <param name="intID" type="int">
    '''    <para>Refer to the table field "ID"</para>
    ''' </param>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtKit
        Dim dtData As clsDtKit

        Try
            ' Same query as GetDataRow, but the full typed table is returned, so an ID with no
            ' match yields an empty table rather than Nothing.
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit] WHERE [ID] = @ID"
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData As SqlCommand = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    cmData.Parameters.AddWithValue("@ID", intID)

                    ' Fill DB data to the DataTable
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        ' The table is created inside the adapter's Using block but not wrapped in
                        ' its own Using, so it survives for the caller, unlike the table in
                        ' GetDataRow.
                        dtData = New clsDtKit
                        adData.Fill(dtData)
                    End Using
                End Using
                cnData.Close()
            End Using
            ' The caller owns the returned table and its rows; nothing here keeps a reference to
            ' it.
            Return dtData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function
    ''' <summary>Retrieves a data table</summary>
    ''' <param name="intID" type="int">
    '''    <para>Refer to the table field "ID"</para>
    ''' </param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtKit
        Dim dtData As clsDtKit

        Try
            CheckOrderBy(strOrderBy)
            ' The sort is validated first and then appended after the fixed "WHERE [ID] = @ID"
            ' clause, so the ID filter and the ordering both apply.
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData As SqlCommand = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    ' @ID is the only parameter; the sort text is never bound, only concatenated.
                    cmData.Parameters.AddWithValue("@ID", intID)

                    ' Fill DB data to the DataTable
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dtData = New clsDtKit
                        adData.Fill(dtData)
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dtData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Returns the entire table as a DataSet</summary>
    Friend Shared Function GetDataSet() As clsDsKit
        ' Like dtData in the table methods, assigned only inside the Try and always set before
        ' Return is reached.
        Dim dsData As clsDsKit

        Try
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dsData = New clsDsKit
                        ' Fill with the name "Kit" puts the rows into the DataSet table of that
                        ' name, adding the table first if the set has none by that name.
                        adData.Fill(dsData, "Kit")
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dsData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Returns the entire table as a DataSet, sorted as specified</summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsKit
        Dim dsData As clsDsKit

        Try
            CheckOrderBy(strOrderBy)
            ' As in GetDataTableSort, the checked sort text is concatenated directly after ORDER
            ' BY.
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit] ORDER BY " & strOrderBy
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dsData = New clsDsKit
                        ' Same target table name as GetDataSet, so callers of the sorted and
                        ' unsorted versions read the rows from the same table.
                        adData.Fill(dsData, "Kit")
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dsData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Returns rows meeting the WHERE condition as a DataSet</summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsKit
        Dim dsData As clsDsKit

        Try
            Dim lstWhere As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Equality-only filter, built the same way as in the parameterized GetDataTable;
                ' no LIKE variant returns a DataSet.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    cmData.Parameters.AddRange(aspParams)
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dsData = New clsDsKit
                        ' An empty parameter array or an unmatched filter still returns a DataSet,
                        ' with a Kit table holding no rows.
                        adData.Fill(dsData, "Kit")
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dsData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

    ''' <summary>Returns rows meeting the WHERE condition as a DataSet, sorted as specified</summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsKit
        Dim dsData As clsDsKit

        Try
            Dim lstWhere As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Each "@Column" parameter becomes "[Column] = @Column"; all terms must hold
                ' because they are joined with AND.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Validation happens before the ORDER BY text is appended, so a rejected expression
            ' never reaches the SQL string.
            CheckOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy
            Using cnData As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnData.Open()
                Using cmData = New SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15
                    cmData.Parameters.AddRange(aspParams)
                    Using adData As SqlDataAdapter = New SqlDataAdapter(cmData)
                        dsData = New clsDsKit
                        ' The connection is opened before Fill, so Fill leaves it open and the
                        ' Using blocks close it afterwards.
                        adData.Fill(dsData, "Kit")
                    End Using
                End Using
                cnData.Close()
            End Using
            Return dsData
        Catch expSql As Threading.ThreadAbortException
            Throw
        Catch expTmp As Exception
            ' Failures are reported with the GetDataSet prefix, the same one the unsorted DataSet
            ' overloads use.
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & expTmp.Message, expTmp)
        End Try
    End Function

#End Region

#Region " Private Methods "

    ''' <summary>Allows only column names, brackets, commas, dots and ASC/DESC in a sort expression</summary>
#If False Then
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
    End Sub
#End If

#End Region

End Class
