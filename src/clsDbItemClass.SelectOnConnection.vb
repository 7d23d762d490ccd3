' Reads rows of the ItemClass table over a caller-supplied SqlConnection into the typed row, table
' and DataSet classes clsDrItemClass, clsDtItemClass and clsDsItemClass. Every method here is
' Shared and builds the same 22-column SELECT. Some methods add a WHERE clause, either on [ID] or
' built from SqlParameter names, and some add a pattern-checked ORDER BY. Each then runs the query
' through a SqlDataAdapter with a 15-second timeout. The methods share no state and can be called
' in any order. Any failure except a thread abort reaches the caller as an ApplicationException
' that wraps the original error.
Option Explicit On
Option Infer Off
Option Strict On
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbItemClass

#Region " Table Accessors "

    ' Range Accessors
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrItemClass
        ' Stays Nothing when the query returns no rows, so callers must test for Nothing before
        ' reading fields.
        Dim drR As clsDrItemClass = Nothing
        ' The Try also covers the parameter-name check below, so a bad name reaches the caller
        ' wrapped by the general handler rather than as a bare exception.
        Try

            ' Build Field List
            Dim lsFieldList As New List(Of String)
            ' Fill matches result columns to the typed table's columns by name, so renaming a
            ' column here stops its typed column from being filled.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass]"

            ' Build WHERE Clause
            For Each p As SqlParameter In aspParams
                ' The parameter name also supplies the column name, so "@Price" filters on
                ' "[Price]". A name without the leading '@' is rejected before any SQL is sent.
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' The choice depends on the runtime type of Value, not on SqlDbType. A String
                ' value such as "Bolt%" in @Description gives "[Description] LIKE @Description"
                ' and matches descriptions starting with Bolt. An Int32 @DepartmentID of 3 gives
                ' "[DepartmentID] = @DepartmentID". Callers put their own wildcards into string
                ' values.
                If TypeOf p.Value Is String Then
                    ' If String use "LIKE"
                    lsFieldList.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
                Else
                    ' Otherwise use "="
                    lsFieldList.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
                End If
            Next

            ' If we have a WHERE clause, concatenate them together
            If lsFieldList.Count > 0 Then strSQL &= " WHERE " & Join(lsFieldList.ToArray, " AND ")

            ' Add to SQL Command
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                ' The same parameter objects named in the WHERE text are attached here, so each
                ' placeholder gets its value. A SqlParameter that already belongs to another
                ' command's collection makes AddRange throw.
                scmCommand.Parameters.AddRange(aspParams)
                ' Fill opens the connection if it is closed and closes it again afterwards. A
                ' connection that is already open is left open for the caller.
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataTable.
                    Using dtDataTable As New clsDtItemClass
                        ' Rows go into a typed table that exists only for this call. Only the
                        ' first row is handed back.
                        sdaAdapter.Fill(dtDataTable)

                        ' Take the first row, if any.
                        If dtDataTable.Rows.Count > 0 Then drR = DirectCast(dtDataTable.Rows(0), clsDrItemClass)
                    End Using
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so they are not turned into
            ' ApplicationException by the handler below.
            Throw
        Catch eEx As Exception
            ' Keeps the original exception as InnerException so SQL errors, timeouts and cast
            ' failures can still be inspected.
            Throw New ApplicationException("clsDbItemClass.GetDataRow: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try

        ' Return the retrieved data.
        Return drR
    End Function



    ''' <summary>
    ''' Looks up one row by its ID. It returns the first row found, or Nothing when no row has that
    ''' ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDrItemClass
        ' Nothing is the result for an ID that matches no row.
        Dim drR As clsDrItemClass = Nothing
        Try

            ' The ID goes in as the @ID parameter rather than being concatenated into the text.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass] WHERE [ID] = @ID"
            ' Disposing the command at the end of this block does not close or dispose the
            ' caller's connection.
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                ' AddWithValue infers SqlDbType.Int from the Int32 argument, so the comparison
                ' with [ID] is integer to integer.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataTable.
                    Using dtDataTable As New clsDtItemClass
                        ' If several rows share the ID, only the first one the server returns is
                        ' kept below.
                        sdaAdapter.Fill(dtDataTable)

                        ' Take the first row, if any.
                        If dtDataTable.Rows.Count > 0 Then drR = DirectCast(dtDataTable.Rows(0), clsDrItemClass)
                    End Using
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            ' Rethrowing here keeps the abort's own type for callers instead of wrapping it.
            Throw
        Catch eEx As Exception
            ' Wraps every other failure with the table name and the original message.
            Throw New ApplicationException("clsDbItemClass.GetDataRow: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try

        ' Return the retrieved data.
        Return drR
    End Function



    ''' <summary>
    ''' Returns every ItemClass row with no filter. The caller owns the returned table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtItemClass
        Try

            ' There is no ORDER BY, so SQL Server gives no guaranteed row order.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass]"
            ' The 15-second CommandTimeout below is in seconds. A slower query raises a
            ' SqlException, which the handler wraps.
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataTable.
                    Dim dtDataTable As New clsDtItemClass
                    ' Fill adds one typed row per result row. An empty table still comes back as
                    ' an empty table, not Nothing.
                    sdaAdapter.Fill(dtDataTable)
                    ' The table is not wrapped in Using because ownership passes to the caller.
                    ' Returning from inside the Using blocks still disposes the adapter and the
                    ' command.
                    Return dtDataTable
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Wraps the original exception, including connection and timeout errors raised inside
            ' Fill.
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try
    End Function

    ''' <summary>
    ''' Returns all rows sorted by strOrderBy. The text is inserted into the SQL verbatim after a
    ''' pattern check.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtItemClass
        Try

            ' The case-insensitive pattern accepts only a comma-separated list of column names.
            ' Each name is a bare word or bracketed words with spaces, optionally dotted, and
            ' optionally followed by ASC or DESC. "[Sub Description1] desc, ItemClass.Price"
            ' passes. "LEN(Notes)" or "Price;" fails and throws before any SQL is built.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' Because strOrderBy becomes part of the statement text, the column names it contains
            ' must exist in ItemClass, or the server rejects the query.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass] ORDER BY " & strOrderBy
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataTable.
                    Dim dtDataTable As New clsDtItemClass
                    ' Rows arrive in the order the ORDER BY gives, and the table keeps that
                    ' insertion order.
                    sdaAdapter.Fill(dtDataTable)
                    ' The caller receives and owns the table.
                    Return dtDataTable
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' The Regex failure thrown above also ends up here and is wrapped again with this
            ' message.
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try
    End Function


    ' Range Accessors
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtItemClass
        ' Exact-match version: each parameter becomes "[Column] = @Column", whatever the type of
        ' its value. With no parameters the query returns every row.
        Try

            ' Build Field List
            Dim lsFieldList As New List(Of String)
            ' Same column list as the other accessors. Only the WHERE clause differs.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass]"

            ' Build WHERE Clause
            For Each p As SqlParameter In aspParams
                ' Must run before the parameter is used as a column name. Otherwise a name like
                ' "Price" would produce "[Price] = Price" instead of a placeholder.
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' Trim strips '@' from both ends of the name. Two parameters @DepartmentID and
                ' @SupplierID joined below give "WHERE [DepartmentID] = @DepartmentID AND
                ' [SupplierID] = @SupplierID".
                lsFieldList.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
            Next

            ' If we have a WHERE clause, concatenate them together
            If lsFieldList.Count > 0 Then strSQL &= " WHERE " & Join(lsFieldList.ToArray, " AND ")

            ' Add to SQL Command
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                ' The parameters are attached after the WHERE text is built from their names, so
                ' the two can't drift apart.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataTable.
                    Dim dtDataTable As New clsDtItemClass
                    ' Rows that meet every condition are loaded. An empty result gives an empty
                    ' table.
                    sdaAdapter.Fill(dtDataTable)
                    ' Ownership of the table passes to the caller.
                    Return dtDataTable
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Wraps the name check as well as SQL failures, with the original as InnerException.
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try
    End Function

    ''' <summary>
    ''' Combines the exact-match WHERE clause built from parameters with a checked ORDER BY. Note
    ''' that strOrderBy comes first here, before the ParamArray.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtItemClass
        ' Checks, text building and execution all happen inside the Try, so every failure surfaces
        ' the same wrapped way.
        Try

            ' Build Field List
            Dim lsFieldList As New List(Of String)
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass]"

            ' Build WHERE Clause
            For Each p As SqlParameter In aspParams
                ' The same '@' rule as the other parameter-driven accessors applies.
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' Non-string and string values alike use "=" here. Only the Like variants switch
                ' to LIKE.
                lsFieldList.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
            Next

            ' If we have a WHERE clause, concatenate them together
            If lsFieldList.Count > 0 Then strSQL &= " WHERE " & Join(lsFieldList.ToArray, " AND ")

            ' Append Order By clause
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' ORDER BY must be appended after the WHERE clause. Reversing the two appends would
            ' produce invalid SQL.
            strSQL &= " ORDER BY " & strOrderBy

            ' Add to SQL Command
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                ' Placeholders in the WHERE text are resolved from these parameters. The ORDER BY
                ' text takes no parameters.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataTable.
                    Dim dtDataTable As New clsDtItemClass
                    ' The table is filled already sorted. Re-sorting it afterwards needs a
                    ' DataView.
                    sdaAdapter.Fill(dtDataTable)
                    ' The caller owns the returned table.
                    Return dtDataTable
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Both the name check and the ORDER BY check end up wrapped by this handler.
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try
    End Function


    ' Range Accessors
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtItemClass
        ' Table form of GetDataRowLike: it returns every matching row instead of only the first.
        Try

            ' Build Field List
            Dim lsFieldList As New List(Of String)
            ' The column list and FROM clause are shared with the other accessors. Changing one
            ' copy without the others gives differently shaped tables.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass]"

            ' Build WHERE Clause
            For Each p As SqlParameter In aspParams
                ' A rejected name stops the loop before the command is created, so nothing runs on
                ' the connection.
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' Mixing types is allowed. For example, @Description as "%Lamp%" with @CategoryID
                ' as 7 gives "[Description] LIKE @Description AND [CategoryID] = @CategoryID".
                If TypeOf p.Value Is String Then
                    ' If String use "LIKE"
                    lsFieldList.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
                Else
                    ' Otherwise use "="
                    lsFieldList.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
                End If
            Next

            ' If we have a WHERE clause, concatenate them together
            If lsFieldList.Count > 0 Then strSQL &= " WHERE " & Join(lsFieldList.ToArray, " AND ")

            ' Add to SQL Command
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                ' Parameter values are sent separately from the SQL text, so wildcard characters
                ' in string values are read by LIKE, not as SQL syntax.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataTable.
                    Dim dtDataTable As New clsDtItemClass
                    ' Fill loads all matches. A broad pattern such as "%" on a string column loads
                    ' every row that has a non-null value.
                    sdaAdapter.Fill(dtDataTable)
                    ' The caller owns the returned table.
                    Return dtDataTable
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Keeps the original error as InnerException.
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try
    End Function

    ''' <summary>
    ''' LIKE filtering plus a checked ORDER BY. It builds the WHERE clause first, then validates and
    ''' appends the sort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtItemClass
        ' The WHERE text is built before the ORDER BY is checked, but an invalid sort still throws
        ' before the query is sent.
        Try

            ' Build Field List
            Dim lsFieldList As New List(Of String)
            ' The shared SELECT text is extended by the WHERE clause and the ORDER BY below.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass]"

            ' Build WHERE Clause
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' The operator is chosen per parameter, so string filters and numeric filters can
                ' be mixed in one call.
                If TypeOf p.Value Is String Then
                    ' If String use "LIKE"
                    lsFieldList.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
                Else
                    ' Otherwise use "="
                    lsFieldList.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
                End If
            Next

            ' If we have a WHERE clause, concatenate them together
            If lsFieldList.Count > 0 Then strSQL &= " WHERE " & Join(lsFieldList.ToArray, " AND ")

            ' Append Order By clause
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The sort is appended last so the statement stays in SELECT, FROM, WHERE, ORDER BY
            ' order.
            strSQL &= " ORDER BY " & strOrderBy

            ' Add to SQL Command
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                ' Attaching the parameters after the SQL text is complete keeps the placeholders
                ' and the values in step.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataTable.
                    Dim dtDataTable As New clsDtItemClass
                    ' The filtered rows are loaded in the requested sort order.
                    sdaAdapter.Fill(dtDataTable)
                    ' The caller owns the returned table.
                    Return dtDataTable
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Wraps validation and SQL errors alike.
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try
    End Function


    ' Fill By Accessors
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtItemClass
        ' Fetches by ID like GetDataRow, but returns the whole table, which has zero rows when the
        ' ID is not found.
        Try

            ' The ID filter is fixed in the text, and its value comes only from @ID.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass] WHERE [ID] = @ID"
            ' The command uses the caller's connection as given. Fill handles opening it when
            ' needed.
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                ' AddWithValue types the parameter as Int from the Int32 argument.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataTable.
                    Dim dtDataTable As New clsDtItemClass
                    ' Every row with this ID is loaded, not only the first as in GetDataRow.
                    sdaAdapter.Fill(dtDataTable)
                    ' The caller owns the table.
                    Return dtDataTable
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' The original exception stays available as InnerException.
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try
    End Function

    ''' <summary>
    ''' Same ID lookup with a sort. strOrderBy only orders rows that share the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtItemClass
        Try

            ' Validation comes before the SQL text is built, so a rejected sort never reaches the
            ' server.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The ORDER BY follows the fixed ID filter, and the only placeholder is @ID.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                ' The @ID parameter must be added before Fill runs, or the server reports an
                ' undeclared variable.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataTable.
                    Dim dtDataTable As New clsDtItemClass
                    ' Rows are loaded in the requested order.
                    sdaAdapter.Fill(dtDataTable)
                    ' The caller owns the returned table.
                    Return dtDataTable
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Wraps both a rejected ORDER BY and SQL errors.
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try
    End Function


    ' DataSet Accessors
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsItemClass
        ' DataSet version of the unfiltered read. It fills the DataSet's ItemClass table instead
        ' of returning a bare table.
        Try

            ' Same 22 columns as the table accessors, so the typed DataSet table receives the same
            ' shape.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass]"
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                ' Fill opens and closes a closed connection around the read, as in the other
                ' accessors.
                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataSet.
                    Dim dsDataSet As New clsDsItemClass
                    ' Passing "ItemClass" as the source table name puts the rows into the DataSet
                    ' table of that name instead of a default table named "Table".
                    sdaAdapter.Fill(dsDataSet, "ItemClass")
                    ' The caller owns the DataSet and the tables inside it.
                    Return dsDataSet
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Wraps the original error, with the message naming the DataSet accessor.
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try
    End Function

    ''' <summary>
    ''' Sorted DataSet read. It uses the same pattern check as the sorted table accessors.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsItemClass
        Try

            ' Only comma-separated column names with an optional ASC or DESC pass. Expressions or
            ' extra statements throw here.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The validated sort text is appended directly after FROM, because this query has no
            ' WHERE clause.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[DBTimeStamp], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID] " & _
                "FROM [ItemClass] ORDER BY " & strOrderBy
            Using scmCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command Timeout
                scmCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmCommand)

                    ' Fill the DataSet.
                    Dim dsDataSet As New clsDsItemClass
                    ' Rows land in the ItemClass table in sorted order.
                    sdaAdapter.Fill(dsDataSet, "ItemClass")
                    ' The caller owns the returned DataSet.
                    Return dsDataSet
                End Using
            End Using
        Catch eEx As System.Threading.ThreadAbortException
            ' The thread abort passes through without being wrapped.
            Throw
        Catch eEx As Exception
            ' Wraps both a rejected ORDER BY and SQL errors, keeping the original as
            ' InnerException.
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & eEx.Message, eEx)
        End Try
    End Function

#End Region

End Class
