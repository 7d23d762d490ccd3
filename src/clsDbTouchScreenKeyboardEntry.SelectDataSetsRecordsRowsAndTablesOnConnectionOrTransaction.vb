' Reads rows from the TouchScreenKeyboardEntry table into a typed dataset, a typed datatable or a
' single typed datarow, always selecting the same eleven columns. A call filters by an integer ID,
' by caller-supplied SqlParameters whose names double as column names (matched with = or, in the
' Like variants, LIKE for string values), or not at all, and the two Sort variants append a caller
' ORDER BY text after checking it against a pattern. Each method builds its SQL, runs it through a
' SqlCommand with a 15-second timeout and a SqlDataAdapter, and returns what Fill produced. Any
' failure other than ThreadAbortException comes back as an ApplicationException wrapping the
' original. The dataset methods take only a connection, while the row and table methods also take
' a transaction. No state is kept between calls.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTouchScreenKeyboardEntry
#Region " ""Get"" Methods "
    ''' <summary>Fills a dataset from the TouchScreenKeyboardEntry table by primary key, sorted.</summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer) As clsDsTouchScreenKeyboardEntry

        ' Only the ORDER BY text is spliced into this string; the ID travels as a parameter.
        Dim strSQL As String                    'As String - SQL code to fill the dataset
        ' Assigned only inside the Using block, but every failure path ends in a Throw, so the
        ' Return below only ever sees a filled dataset.
        Dim dsDataSet As clsDsTouchScreenKeyboardEntry 'As New clsDsTouchScreenKeyboardEntry - Dataset to fill

        ' The order-text check sits inside the Try, so a rejected clause, or a Nothing clause that
        ' makes Regex.IsMatch throw, reaches the caller wrapped as an ApplicationException like
        ' any database error.
        Try
            ' The pattern accepts a comma-separated list of column names, either bare words or
            ' bracketed names that may contain spaces, optionally dotted and each optionally
            ' followed by ASC or DESC in any case. For example, "[Order Position] DESC, Caption"
            ' passes, but "Caption; DELETE" fails on the semicolon. An empty or all-blank string
            ' also matches, which leaves nothing after ORDER BY, so the server rejects the
            ' statement and the catch wraps the error.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
             Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The rows are first restricted to the given ID and then ordered by the checked
            ' clause.
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]" _
             & " WHERE [ID] = @ID" _
             & " ORDER BY " & strOrderBy
            ' No transaction is passed, so this method cannot run on a connection that has a
            ' pending local SqlTransaction; SqlClient refuses to execute a command without that
            ' transaction.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' Timeout in seconds. A query running longer raises a SqlException, which the
                ' catch wraps.
                scCommand.CommandTimeout = 15
                ' AddWithValue infers an Int parameter type from the Integer argument.
                scCommand.Parameters.AddWithValue("@ID", intID)
                ' Fill opens a closed connection and closes it again afterwards, but leaves an
                ' already open connection open.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dsDataSet = New clsDsTouchScreenKeyboardEntry
                    ' Rows go into the dataset table named TouchScreenKeyboardEntry, with result
                    ' columns matched to dataset columns by name.
                    sdaDataAdapter.Fill(dsDataSet, "TouchScreenKeyboardEntry")
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            ' Rethrown as is so a thread abort is not hidden inside an ApplicationException.
            Throw
        Catch xcp As Exception
            ' Wraps every other error, keeping the original as InnerException and repeating its
            ' message in the new text.
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        Return dsDataSet
    End Function

    ''' <summary>Fills a dataset from the TouchScreenKeyboardEntry table by primary key.</summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer) As clsDsTouchScreenKeyboardEntry

        Dim strSQL As String                    'As String - SQL code to fill the dataset
        Dim dsDataSet As clsDsTouchScreenKeyboardEntry 'As New clsDsTouchScreenKeyboardEntry - Dataset to fill

        Try
            ' Same query as the sorted variant but without ORDER BY, so the order of the returned
            ' rows is left to the server.
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]" _
             & " WHERE [ID] = @ID"
            ' Connection only, with no transaction, so the pending-transaction restriction noted
            ' above applies here as well.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' A new dataset on each call means earlier results are never merged into it.
                    dsDataSet = New clsDsTouchScreenKeyboardEntry
                    sdaDataAdapter.Fill(dsDataSet, "TouchScreenKeyboardEntry")
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            Throw
        Catch xcp As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetRecord: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        ' Returns the dataset even when no row matched; its table is then simply empty.
        Return dsDataSet
    End Function

    ''' <summary>Fills a dataset from the TouchScreenKeyboardEntry table by parameters.</summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboardEntry

        ' Collects one "[column] = @name" fragment per parameter, later joined into the WHERE
        ' clause.
        Dim lstParams As List(Of String)        'As New List(Of String) - Individual WHERE clauses
        Dim sqParameter As SqlClient.SqlParameter 'As SqlClient.SqlParameter - Parameter in parameter array
        Dim strSQL As String                    'As String - SQL code to fill the dataset
        Dim dsDataSet As clsDsTouchScreenKeyboardEntry 'As New clsDsTouchScreenKeyboardEntry - Dataset to fill

        Try
            lstParams = New List(Of String)
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]"
            ' Parameters are used in the order given, and that order only affects the text of the
            ' WHERE clause.
            For Each sqParameter In aspParams
                ' The column name comes from the parameter name, so a name without the leading @
                ' is refused before any SQL runs.
                If Not sqParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqParameter.ParameterName)
                ' For a parameter named "@KeyCode" this adds "[KeyCode] = @KeyCode". Trim removes
                ' @ from both ends of the name.
                lstParams.Add("[" & sqParameter.ParameterName.Trim("@"c) & "] = " & sqParameter.ParameterName)
            Next
            ' With two parameters this gives " WHERE [KeyCode] = @KeyCode AND [Caption] =
            ' @Caption". With none, no WHERE is added and every row is returned.
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's own parameter objects are attached to this command, and a
                ' SqlParameterCollection refuses a parameter that already belongs to another
                ' collection.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dsDataSet = New clsDsTouchScreenKeyboardEntry
                    sdaDataAdapter.Fill(dsDataSet, "TouchScreenKeyboardEntry")
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            Throw
        Catch xcp As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetRecord: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        ' The dataset is returned even when it holds no rows.
        Return dsDataSet
    End Function

    ''' <summary>Fills a dataset from TouchScreenKeyboardEntry table by LIKE parameters.</summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboardEntry

        Dim lstParams As List(Of String)        'As New List(Of String) - Individual WHERE clauses
        Dim sqParameter As SqlClient.SqlParameter 'As SqlClient.SqlParameter - Parameter in parameter array
        Dim strSQL As String                    'As String - SQL code to fill the dataset
        Dim dsDataSet As clsDsTouchScreenKeyboardEntry 'As New clsDsTouchScreenKeyboardEntry - Dataset to fill

        Try
            ' Same WHERE construction as GetRecord by parameters, except that the operator depends
            ' on each value's type.
            lstParams = New List(Of String)
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]"
            For Each sqParameter In aspParams
                If Not sqParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqParameter.ParameterName)
                ' Only String values switch to LIKE, so wildcards must already be in the value.
                ' For example, "@Caption" with "Sh%" matches captions that start with Sh.
                If TypeOf sqParameter.Value Is String Then
                    ' Produces, for example, "[Caption] LIKE @Caption".
                    lstParams.Add("[" & sqParameter.ParameterName.Trim("@"c) & "] LIKE " & sqParameter.ParameterName)
                Else
                    ' Numbers, dates, byte arrays and other non-string values keep exact equality.
                    lstParams.Add("[" & sqParameter.ParameterName.Trim("@"c) & "] = " & sqParameter.ParameterName)
                End If
            Next
            ' Mixed fragments are still joined with AND. For example, "@Caption"="A%" and
            ' "@Color"=5 give "[Caption] LIKE @Caption AND [Color] = @Color".
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dsDataSet = New clsDsTouchScreenKeyboardEntry
                    sdaDataAdapter.Fill(dsDataSet, "TouchScreenKeyboardEntry")
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            Throw
        Catch xcp As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetRecord: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        ' The dataset is returned even when it is empty.
        Return dsDataSet
    End Function

    ''' <summary>Fills a datarow with the first row of the TouchScreenKeyboardEntry table.</summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrTouchScreenKeyboardEntry

        Dim strSQL As String                    'As String - SQL code to fill the datatable
        ' Stays Nothing unless a row is found, so Nothing is the "no rows" result.
        Dim drDataRow As clsDrTouchScreenKeyboardEntry = Nothing 'As New clsDrTouchScreenKeyboardEntry - Datarow to fill

        Try
            ' No WHERE and no ORDER BY: the whole table is read, and which row ends up first is
            ' not fixed by SQL.
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]"
            ' Passing the transaction lets this run on a connection with a pending local
            ' transaction; Nothing is accepted when no transaction is open.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' The typed table is used only as a buffer for this call and is disposed at
                    ' End Using, while the returned row keeps its reference to it.
                    Using dtDataTable As New clsDtTouchScreenKeyboardEntry
                        sdaDataAdapter.Fill(dtDataTable)
                        ' An empty table returns Nothing instead of raising an index error.
                        If dtDataTable.Rows.Count > 0 Then
                            ' The cast relies on the typed table creating rows of the typed row
                            ' class; any other row type would raise InvalidCastException, which is
                            ' wrapped below.
                            drDataRow = DirectCast(dtDataTable.Rows(0), clsDrTouchScreenKeyboardEntry)
                        End If
                    End Using
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            Throw
        Catch xcp As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        ' Callers must check for Nothing before using the result.
        Return drDataRow
    End Function

    ''' <summary>Fills a datarow from the TouchScreenKeyboardEntry table by parameters.</summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTouchScreenKeyboardEntry

        Dim lstParams As List(Of String)        'As New List(Of String) - Individual WHERE clauses
        Dim sqParameter As SqlClient.SqlParameter 'As SqlClient.SqlParameter - Parameter in parameter array
        Dim strSQL As String                    'As String - SQL code to fill the datatable
        Dim drDataRow As clsDrTouchScreenKeyboardEntry = Nothing 'As New clsDrTouchScreenKeyboardEntry - Datarow to fill

        Try
            lstParams = New List(Of String)
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]"
            ' Builds the same equality fragments as GetRecord by parameters, but only the first
            ' matching row is returned.
            For Each sqParameter In aspParams
                If Not sqParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqParameter.ParameterName)
                lstParams.Add("[" & sqParameter.ParameterName.Trim("@"c) & "] = " & sqParameter.ParameterName)
            Next
            ' With no parameters, this reads the whole table and returns whichever row comes
            ' first.
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' These parameters become part of this command's collection.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtDataTable As New clsDtTouchScreenKeyboardEntry
                        sdaDataAdapter.Fill(dtDataTable)
                        ' Further matching rows are read but dropped; only row 0 is returned.
                        If dtDataTable.Rows.Count > 0 Then
                            drDataRow = DirectCast(dtDataTable.Rows(0), clsDrTouchScreenKeyboardEntry)
                        End If
                    End Using
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            Throw
        Catch xcp As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        ' Nothing means no row matched the parameters.
        Return drDataRow
    End Function

    ''' <summary>Fills a datarow from the TouchScreenKeyboardEntry table by LIKE parameters.</summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTouchScreenKeyboardEntry

        Dim lstParams As List(Of String)        'As New List(Of String) - Individual WHERE clauses
        Dim sqParameter As SqlClient.SqlParameter 'As SqlClient.SqlParameter - Parameter in parameter array
        Dim strSQL As String                    'As String - SQL code to fill the datatable
        Dim drDataRow As clsDrTouchScreenKeyboardEntry = Nothing 'As New clsDrTouchScreenKeyboardEntry - Datarow to fill

        Try
            lstParams = New List(Of String)
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]"
            ' Same operator choice as GetRecordLike: LIKE for String values and = for everything
            ' else.
            For Each sqParameter In aspParams
                If Not sqParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqParameter.ParameterName)
                If TypeOf sqParameter.Value Is String Then
                    ' For example, "@KeyCode" with "F%" becomes "[KeyCode] LIKE @KeyCode".
                    lstParams.Add("[" & sqParameter.ParameterName.Trim("@"c) & "] LIKE " & sqParameter.ParameterName)
                Else
                    lstParams.Add("[" & sqParameter.ParameterName.Trim("@"c) & "] = " & sqParameter.ParameterName)
                End If
            Next
            ' Fragments are joined with AND, so every condition must hold for a row to be
            ' returned.
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtDataTable As New clsDtTouchScreenKeyboardEntry
                        sdaDataAdapter.Fill(dtDataTable)
                        If dtDataTable.Rows.Count > 0 Then
                            ' When several rows match the pattern, the first one the server
                            ' returns is kept.
                            drDataRow = DirectCast(dtDataTable.Rows(0), clsDrTouchScreenKeyboardEntry)
                        End If
                    End Using
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            Throw
        Catch xcp As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        ' Nothing means no row matched.
        Return drDataRow
    End Function

    ''' <summary>Fills a datarow from the TouchScreenKeyboardEntry table by primary key.</summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer) As clsDrTouchScreenKeyboardEntry

        Dim strSQL As String                    'As String - SQL code to fill the datatable
        Dim drDataRow As clsDrTouchScreenKeyboardEntry = Nothing 'As New clsDrTouchScreenKeyboardEntry - Datarow to fill

        Try
            ' Selects by ID inside the caller's transaction, so rows written but not yet committed
            ' in that transaction are visible.
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]" _
             & " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The ID is sent as a typed Int parameter and never spliced into the SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtDataTable As New clsDtTouchScreenKeyboardEntry
                        sdaDataAdapter.Fill(dtDataTable)
                        ' If more than one row carries the ID, only the first is returned.
                        If dtDataTable.Rows.Count > 0 Then
                            drDataRow = DirectCast(dtDataTable.Rows(0), clsDrTouchScreenKeyboardEntry)
                        End If
                    End Using
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            Throw
        Catch xcp As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataRow: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        ' Nothing means no row has that ID.
        Return drDataRow
    End Function

    ''' <summary>Fills a datatable from the TouchScreenKeyboardEntry table.</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) _
     As clsDtTouchScreenKeyboardEntry

        Dim strSQL As String                    'As String - SQL code to fill the datatable
        Dim dtDataTable As clsDtTouchScreenKeyboardEntry 'As clsDtTouchScreenKeyboardEntry - Datatable to receive the data

        Try
            ' Unfiltered and unsorted read of every row.
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' Created before Fill, so an empty result still yields a table with no rows
                    ' instead of Nothing.
                    dtDataTable = New clsDtTouchScreenKeyboardEntry
                    sdaDataAdapter.Fill(dtDataTable)
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            Throw
        Catch xcp As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        ' The caller owns and must dispose the returned table.
        Return dtDataTable
    End Function

    ''' <summary>Fills a datatable from the TouchScreenKeyboardEntry table, sorted.</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction) As clsDtTouchScreenKeyboardEntry

        Dim strSQL As String                    'As String - SQL code to fill the datatable
        Dim dtDataTable As clsDtTouchScreenKeyboardEntry 'As clsDtTouchScreenKeyboardEntry - Datatable to receive the data

        Try
            ' Same pattern check as GetDataSetSort, so the same clauses pass or fail here.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
             Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' Unfiltered read, ordered by the checked clause. Because of the pattern, a blank
            ' clause fails only at the server.
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]" _
             & " ORDER BY " & strOrderBy
            ' Runs inside the caller's transaction when one is given.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtDataTable = New clsDtTouchScreenKeyboardEntry
                    sdaDataAdapter.Fill(dtDataTable)
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            Throw
        Catch xcp As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        ' The table's row order follows the ORDER BY clause.
        Return dtDataTable
    End Function

    ''' <summary>Fills a datatable from the TouchScreenKeyboardEntry table by parameters.</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTouchScreenKeyboardEntry

        Dim lstParams As List(Of String)        'As New List(Of String) - Individual WHERE clauses
        Dim sqParameter As SqlClient.SqlParameter 'As SqlClient.SqlParameter - Parameter in parameter array
        Dim strSQL As String                    'As String - SQL code to fill the datatable
        Dim dtDataTable As clsDtTouchScreenKeyboardEntry 'As clsDtTouchScreenKeyboardEntry - Datatable to receive the data

        Try
            ' One equality fragment per parameter, with the column name taken from the parameter
            ' name.
            lstParams = New List(Of String)
            strSQL = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown]" _
             & ", [Picture], [LastUpdated], [DBTimeStamp], [Style]" _
             & " FROM [TouchScreenKeyboardEntry]"
            For Each sqParameter In aspParams
                If Not sqParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqParameter.ParameterName)
                ' For example, "@TouchScreenKeyboardID" becomes "[TouchScreenKeyboardID] =
                ' @TouchScreenKeyboardID".
                lstParams.Add("[" & sqParameter.ParameterName.Trim("@"c) & "] = " & sqParameter.ParameterName)
            Next
            ' Without parameters there is no WHERE, so this call then returns the same rows as the
            ' parameterless GetDataTable.
            If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The SQL text refers to the parameters by name, so the names added here must
                ' match the fragments built above.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtDataTable = New clsDtTouchScreenKeyboardEntry
                    sdaDataAdapter.Fill(dtDataTable)
                End Using
            End Using
        Catch xcp As System.Threading.ThreadAbortException
            Throw
        Catch xcp As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data" _
             & " from table ""TouchScreenKeyboardEntry"": " & xcp.Message, xcp)
        End Try
        ' The table may be empty, but it is never Nothing after a successful Fill.
        Return dtDataTable
    End Function

#End Region
End Class
