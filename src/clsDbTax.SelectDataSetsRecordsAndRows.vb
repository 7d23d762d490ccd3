' Reads rows of the Tax table, always with the same fixed column list, either into a clsDsTax data
' set or as a single clsDrTax row. Rows are picked by ID, by ID with a caller-chosen ORDER BY, or
' by a WHERE clause built from the names of SqlParameter objects the caller supplies. The data set
' methods open and close their own connection from Settings.RmsConnectionString. The row methods
' run on a connection the caller passes in, fill a throwaway clsDtTax and hand back its first row,
' or Nothing when no row matched. Apart from ThreadAbortException, every failure leaves as an
' ApplicationException that names the method and table and keeps the original exception as its
' inner exception.
Partial Friend NotInheritable Class clsDbTax

#Region " GetDataSetSort "

    ''' <summary>
    ''' Returns a clsDsTax containing records from the Tax table that match the 
    ''' specified criteria.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTax

        ' Unlike the other methods here, this statement ends with caller text (strOrderBy)
        ' appended verbatim, so the pattern check below must run before it is built.
        Dim strSQL As String            ' SQL query string
        Dim scConnection As SqlClient.SqlConnection ' Connection object
        Dim scCommand As SqlClient.SqlCommand   ' Command object
        Dim sdaAdapter As SqlClient.SqlDataAdapter  ' Data adapter object

        ' The pattern check is inside this Try, so its own ApplicationException also reaches the
        ' general Catch and comes out wrapped a second time.
        Try
            ' Only allow column names with an optional sort direction
            If (Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
             "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", _
             Text.RegularExpressions.RegexOptions.IgnoreCase)) Then
                ' Only names made of word characters, with optional brackets, ASC or DESC, and
                ' commas pass. For example "Description", "[Code] DESC" and "HQID asc, ID" pass,
                ' while "ID; DELETE", "LEN(Code)" and an empty or blank string fail, since at
                ' least one \w is required. A Nothing strOrderBy makes Regex.IsMatch throw
                ' ArgumentNullException, which is wrapped the same way.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Build strSQL statement
            strSQL = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " & _
             "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " & _
             "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " & _
             "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " & _
             "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " & _
             "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " & _
             "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " & _
             "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " & _
             "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " & _
             "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " & _
             "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " & _
             "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " & _
             "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " & _
             "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " & _
             "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " & _
             "[BracketValue29], [BracketValue30] " & _
             "FROM [Tax] WHERE [ID] = @ID" & _
             " ORDER BY " & strOrderBy

            ' Get a connection
            scConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

            ' Using disposes the connection on every exit path, including when Open, the
            ' pattern-checked query or Fill throws.
            Using scConnection

                ' If the connection string is bad or the server is unreachable, the exception is
                ' raised here, before any command exists.
                scConnection.Open()

                ' Create the query.
                scCommand = New SqlClient.SqlCommand(strSQL, scConnection)

                ' Nested inside the connection's Using, so the command is disposed before its
                ' connection.
                Using scCommand

                    ' Set command time-out
                    scCommand.CommandTimeout = 15

                    ' Add parameters
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create a data adapter
                    sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)

                    ' If Fill throws, the new clsDsTax is never returned, because the exception
                    ' leaves the function before any assignment is seen by a caller.
                    Using sdaAdapter

                        ' Create data set
                        GetDataSetSort = New clsDsTax()

                        ' Fill data set with records in DB table
                        sdaAdapter.Fill(GetDataSetSort, "Tax")

                    End Using

                End Using

                ' Runs only on the success path. Dispose at End Using closes the connection when
                ' an exception skips this line.
                scConnection.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            ' Rethrown unchanged so a thread abort keeps its own type instead of being turned into
            ' an ApplicationException by the Catch below.
            Throw
        Catch ex As Exception

            ' The original message is appended after the prefix. A rejected sort order therefore
            ' reads "...table "Tax": Invalid sort order: " followed by the text that was passed
            ' in.
            Throw New ApplicationException( _
             "clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & _
         ex.Message, ex)
        End Try

    End Function

#End Region

#Region " GetRecord() - returns a dataset containing matching records "

    ''' <summary>
    ''' Returns a clsDsTax containing records from the Tax table that match the 
    ''' specified criteria.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTax

        ' The statement text is constant, and the ID reaches the server only through the @ID
        ' parameter.
        Dim strSQL As String            ' SQL query string
        Dim scConnection As SqlClient.SqlConnection ' Database connection object
        Dim scCommand As SqlClient.SqlCommand   ' Command object
        Dim sdaAdapter As SqlClient.SqlDataAdapter  ' Data adapter object

        ' No ORDER BY here, so when several rows share the ID their order is whatever the server
        ' returns.
        Try
            ' Build strSQL statement
            strSQL = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " & _
             "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " & _
             "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " & _
             "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " & _
             "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " & _
             "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " & _
             "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " & _
             "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " & _
             "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " & _
             "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " & _
             "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " & _
             "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " & _
             "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " & _
             "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " & _
             "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " & _
             "[BracketValue29], [BracketValue30] " & _
             "FROM [Tax] WHERE [ID] = @ID"

            ' Get a connection
            scConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

            ' Disposed on every exit path, as in GetDataSetSort.
            Using scConnection

                ' Opened explicitly, so connection failures surface here and are wrapped by the
                ' Catch.
                scConnection.Open()

                ' Create the query.
                scCommand = New SqlClient.SqlCommand(strSQL, scConnection)

                ' Disposed before the connection because it is nested inside it.
                Using scCommand

                    ' Set command time-out
                    scCommand.CommandTimeout = 15

                    ' Add parameters
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create a data adapter
                    sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill loads the result into the data set's table named "Tax", creating that
                    ' table if the data set lacks it.
                    Using sdaAdapter

                        ' Create data set
                        GetRecord = New clsDsTax()

                        ' Fill data set with records in DB table
                        sdaAdapter.Fill(GetRecord, "Tax")

                    End Using

                End Using

                ' Skipped when an exception occurs; End Using still closes the connection through
                ' Dispose.
                scConnection.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            ' Keeps thread aborts out of the ApplicationException wrapping below.
            Throw
        Catch ex As Exception

            ' The inner exception keeps the original SqlException or other error for callers that
            ' need its details.
            Throw New ApplicationException( _
             "clsDbTax.GetRecord: Error retrieving data from table ""Tax"": " & _
             ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTax containing the records that match the 
    ''' specified criteria.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTax

        ' Holds one "[Column] = @Name" predicate per parameter. The predicates are later joined
        ' with AND.
        Dim lstrWhere As System.Collections.Generic.List(Of String)   ' The parameter list
        Dim spParam As SqlClient.SqlParameter       ' A single sql parameter object
        Dim strSQL As String                            ' The query SQL
        Dim scConnection As SqlClient.SqlConnection     ' Database connection object
        Dim scCommand As SqlClient.SqlCommand           ' Command object
        ' Nothing opens the connection until the whole WHERE clause has been built, so a badly
        ' named parameter fails without touching the database.
        Dim sdaAdapter As SqlClient.SqlDataAdapter      ' Data adapter object

        ' Any exception from building the clause, for example a Nothing element in aspParams, is
        ' wrapped by the Catch below.
        Try
            lstrWhere = New System.Collections.Generic.List(Of String)

            ' Build strSQL statement
            strSQL = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " & _
             "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " & _
             "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " & _
             "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " & _
             "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " & _
             "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " & _
             "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " & _
             "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " & _
             "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " & _
             "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " & _
             "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " & _
             "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " & _
             "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " & _
             "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " & _
             "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " & _
             "[BracketValue29], [BracketValue30] " & _
             "FROM [Tax]"

            ' WHERE clause
            For Each spParam In aspParams
                ' The parameter name does double duty as the SQL placeholder and, once its '@' is
                ' removed, as the column name, so it must carry the '@'. A name such as "Code"
                ' throws here.
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                                                    & spParam.ParameterName)
                End If
                ' "@HQID" becomes "[HQID] = @HQID". The column name comes only from the parameter
                ' name, so it must match a Tax column or the server rejects the statement.
                lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) _
                      & "] = " & spParam.ParameterName)
            Next
            ' With no parameters, for example a plain GetRecord() call, no WHERE is added and
            ' every Tax row is returned.
            If (lstrWhere.Count > 0) Then
                ' Strings.Join with " AND " gives, for "@Code" and "@HQID", "FROM [Tax] WHERE
                ' [Code] = @Code AND [HQID] = @HQID". Every condition must hold.
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Get a connection
            scConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

            ' Connection lifetime is handled as in the ID overload.
            Using scConnection

                scConnection.Open()

                ' Create the query.
                scCommand = New SqlClient.SqlCommand(strSQL, scConnection)

                ' The caller's own SqlParameter objects are attached to this command. SqlClient
                ' throws ArgumentException if one of them already belongs to another command's
                ' collection.
                Using scCommand

                    ' Set command time-out
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create a data adapter
                    sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill runs the parameterized statement and loads the rows into the "Tax"
                    ' table of a new clsDsTax.
                    Using sdaAdapter

                        ' Create data set
                        GetRecord = New clsDsTax()

                        ' Fill data set with records in DB table
                        sdaAdapter.Fill(GetRecord, "Tax")

                    End Using

                End Using

                ' Reached only after a successful Fill.
                scConnection.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception

            ' Errors from clause building, Open and Fill all end up under this one message prefix.
            Throw New ApplicationException( _
             "clsDbTax.GetRecord: Error retrieving data from table ""Tax"": " & _
             ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTax containing the records that match the 
    ''' specified criteria.  Uses LIKE when text parameters are provided.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTax

        ' Collects predicates as in GetRecord, except that string values get LIKE instead of "=".
        Dim lstrWhere As System.Collections.Generic.List(Of String)   ' The parameter list
        Dim spParam As SqlClient.SqlParameter       ' A single sql parameter object
        Dim strSQL As String                            ' The query SQL
        Dim scConnection As SqlClient.SqlConnection     ' Database connection object
        Dim scCommand As SqlClient.SqlCommand           ' Command object
        Dim sdaAdapter As SqlClient.SqlDataAdapter      ' Data adapter object

        ' Validation, clause building and the query all share this one Try.
        Try
            lstrWhere = New System.Collections.Generic.List(Of String)

            ' Build strSQL statement
            strSQL = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " & _
             "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " & _
             "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " & _
             "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " & _
             "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " & _
             "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " & _
             "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " & _
             "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " & _
             "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " & _
             "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " & _
             "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " & _
             "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " & _
             "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " & _
             "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " & _
             "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " & _
             "[BracketValue29], [BracketValue30] " & _
             "FROM [Tax]"

            ' WHERE clause
            For Each spParam In aspParams
                ' Same '@' rule as GetRecord, checked before the operator is chosen.
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                                                    & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value. Only a String selects LIKE;
                ' numbers, dates, DBNull and a Value of Nothing all use "=".
                If (TypeOf (spParam.Value) Is String) Then
                    ' Wildcards come from the caller's value. "@Description" with value "Tax%"
                    ' gives "[Description] LIKE @Description", which matches descriptions that
                    ' begin with Tax. A value without % or _ matches only the whole text.
                    lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) _
                          & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-text values compare exactly, as in GetRecord.
                    lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) _
                          & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters, all Tax rows are returned.
            If (lstrWhere.Count > 0) Then
                ' Mixed example: "@Code" = "S%" and "@HQID" = 3 give "WHERE [Code] LIKE @Code AND
                ' [HQID] = @HQID".
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Get a connection
            scConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

            ' The connection is owned and disposed by this method.
            Using scConnection

                scConnection.Open()

                ' Create the query.
                scCommand = New SqlClient.SqlCommand(strSQL, scConnection)

                ' The same parameter objects that chose LIKE or "=" above supply the values here.
                Using scCommand

                    ' Set command time-out
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create a data adapter
                    sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)

                    ' The result goes into the "Tax" table of a new clsDsTax.
                    Using sdaAdapter

                        ' Create data set
                        GetRecordLike = New clsDsTax()

                        ' Fill data set with records in DB table
                        sdaAdapter.Fill(GetRecordLike, "Tax")

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch threadEx As Threading.ThreadAbortException

            ' Thread aborts are not wrapped.
            Throw
        Catch ex As Exception

            ' The inner exception keeps the original failure.
            Throw New ApplicationException( _
             "clsDbTax.GetRecord: Error retrieving data from table ""Tax"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region

#Region " GetDataRow() - overloads: returns a typed DataRow "

    ''' <summary>
    ''' Returns the first clsDrTax row
    ''' in the Tax table.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbTax.clsDrTax

        ' This statement has no WHERE, so the whole Tax table is read.
        Dim strSQL As String                ' SQL statement
        Dim scCommand As SqlClient.SqlCommand   ' Command object
        Dim sdaAdapter As SqlClient.SqlDataAdapter  ' Data adapter object

        ' A typed table is filled directly, with no data set, and the returned row stays attached
        ' to it.
        Dim dtReturnTable As clsDbTax.clsDtTax          ' The return table


        ' The caller owns scConnection. This method never opens, closes or disposes it.
        Try
            ' Build strSQL statement
            strSQL = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " & _
             "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " & _
             "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " & _
             "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " & _
             "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " & _
             "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " & _
             "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " & _
             "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " & _
             "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " & _
             "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " & _
             "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " & _
             "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " & _
             "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " & _
             "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " & _
             "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " & _
             "[BracketValue29], [BracketValue30] " & _
             "FROM [Tax]"

            ' Create the query
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)

            ' Fill opens a closed connection just for the call and closes it again, but leaves an
            ' already open one open. The command gets no Transaction, so it cannot run while a
            ' local transaction is pending on the connection.
            Using scCommand

                ' Set command time-out
                scCommand.CommandTimeout = 15

                ' Create a data adapter
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)

                ' The adapter is disposed after the table has been filled.
                Using sdaAdapter

                    ' Create the return data table
                    dtReturnTable = New clsDbTax.clsDtTax()

                    ' The table is disposed at End Using, after the first row has been taken. The
                    ' returned row still refers to this table.
                    Using dtReturnTable

                        ' Fill the data table
                        sdaAdapter.Fill(dtReturnTable)

                        ' Return the first row
                        If (dtReturnTable.Rows.Count > 0) Then
                            ' Which row comes first is not fixed, because the statement has no
                            ' ORDER BY. An empty table leaves the return value at Nothing.
                            ' DirectCast relies on clsDtTax creating clsDrTax rows; any other row
                            ' type would throw InvalidCastException, which is then wrapped.
                            GetDataRow = DirectCast(dtReturnTable.Rows(0), clsDrTax)
                        End If

                    End Using

                End Using

            End Using


        Catch threadEx As Threading.ThreadAbortException

            ' Thread aborts are rethrown untouched.
            Throw
        Catch ex As Exception

            ' Callers get an ApplicationException with the SqlClient or cast error as its inner
            ' exception.
            Throw New ApplicationException( _
             "clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " & _
             ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first clsDrTax row
    ''' in the Tax table that matches the 
    ''' specified criteria.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbTax.clsDrTax

        ' Holds the "[Column] = @Name" predicates, built as in GetRecord.
        Dim lstrWhere As System.Collections.Generic.List(Of String)   ' The parameter list
        Dim spParam As SqlClient.SqlParameter       ' A single sql parameter object
        Dim scCommand As SqlClient.SqlCommand       ' Command object
        Dim strSQL As String                ' SQL query string
        Dim sdaAdapter As SqlClient.SqlDataAdapter      ' Data adapter object
        Dim dtReturnTable As clsDbTax.clsDtTax          ' Return datatable


        ' The connection comes from the caller, so nothing here needs disposing apart from the
        ' command, adapter and table.
        Try
            lstrWhere = New System.Collections.Generic.List(Of String)

            ' Build strSQL statement
            strSQL = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " & _
             "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " & _
             "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " & _
             "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " & _
             "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " & _
             "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " & _
             "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " & _
             "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " & _
             "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " & _
             "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " & _
             "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " & _
             "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " & _
             "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " & _
             "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " & _
             "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " & _
             "[BracketValue29], [BracketValue30] " & _
             "FROM [Tax]"

            ' WHERE clause
            For Each spParam In aspParams
                ' A name without '@' throws before the caller's connection is used.
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                                                    & spParam.ParameterName)
                End If
                ' "@ID" becomes "[ID] = @ID", so the column is named by the parameter alone.
                lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) _
                      & "] = " & spParam.ParameterName)
            Next
            ' With an empty aspParams this returns an arbitrary first row of the whole table, just
            ' like the connection-only overload.
            If (lstrWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Create the query
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)

            ' Runs on the caller's connection. Fill opens and closes it only if it arrived closed.
            Using scCommand

                ' Set command time-out
                scCommand.CommandTimeout = 15

                ' Add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Create a data adapter
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)

                ' The adapter is disposed once the table has been filled.
                Using sdaAdapter

                    ' Create the return data table
                    dtReturnTable = New clsDbTax.clsDtTax()

                    ' The table is disposed after the first row is taken, and the row keeps its
                    ' reference to it.
                    Using dtReturnTable

                        ' Fill the data table
                        sdaAdapter.Fill(dtReturnTable)

                        ' Return the first row
                        If (dtReturnTable.Rows.Count > 0) Then
                            ' Only the first matching row is returned, and without ORDER BY that
                            ' is whichever the server sends first. If nothing matches, the result
                            ' is Nothing.
                            GetDataRow = DirectCast(dtReturnTable.Rows(0), clsDrTax)
                        End If

                    End Using

                End Using

            End Using

        Catch threadEx As Threading.ThreadAbortException

            ' Thread aborts keep their own type.
            Throw
        Catch ex As Exception

            ' The inner exception carries the SqlException, for example for an unknown column
            ' name.
            Throw New ApplicationException( _
             "clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " & _
             ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first clsDrTax row
    ''' in the Tax table that matches the 
    ''' specified criteria.  Uses LIKE when text parameters are provided.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbTax.clsDrTax

        ' Predicates use LIKE for string values and "=" otherwise, as in GetRecordLike.
        Dim lstrWhere As System.Collections.Generic.List(Of String)   ' The parameter list
        Dim spParam As SqlClient.SqlParameter       ' A single sql parameter object
        Dim scCommand As SqlClient.SqlCommand       ' Command object
        Dim strSQL As String                ' SQL query string
        Dim sdaAdapter As SqlClient.SqlDataAdapter      ' Data adapter object
        Dim dtReturnTable As clsDbTax.clsDtTax          ' Return datatable


        ' All steps share this Try, so a bad name or a failed query is wrapped the same way.
        Try
            lstrWhere = New System.Collections.Generic.List(Of String)

            ' Build strSQL statement
            strSQL = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " & _
             "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " & _
             "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " & _
             "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " & _
             "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " & _
             "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " & _
             "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " & _
             "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " & _
             "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " & _
             "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " & _
             "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " & _
             "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " & _
             "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " & _
             "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " & _
             "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " & _
             "[BracketValue29], [BracketValue30] " & _
             "FROM [Tax]"

            ' WHERE clause
            For Each spParam In aspParams
                ' Same '@' rule as the other parameter-based methods.
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                                                    & spParam.ParameterName)
                End If
                ' LIKE is chosen only when the runtime type of Value is String; Nothing, DBNull
                ' and non-text values use "=".
                If (TypeOf (spParam.Value) Is String) Then
                    ' "@Code" = "A%" gives "[Code] LIKE @Code". When several rows match, only the
                    ' first one read is returned.
                    lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) _
                          & "] LIKE " & spParam.ParameterName)
                Else
                    ' Exact comparison for non-text values.
                    lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) _
                          & "] = " & spParam.ParameterName)
                End If
            Next
            ' No parameters means no filter, so the first row of the whole table is returned.
            If (lstrWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Create the query
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)

            ' Uses the caller's connection, which Fill opens and closes only if it was closed.
            Using scCommand

                ' Set command time-out
                scCommand.CommandTimeout = 15

                ' Add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Create a data adapter
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)

                ' The adapter is disposed once the table has been filled.
                Using sdaAdapter

                    ' Create the return data table
                    dtReturnTable = New clsDbTax.clsDtTax()

                    ' The returned row still refers to this table after End Using disposes it.
                    Using dtReturnTable

                        ' Fill the data table
                        sdaAdapter.Fill(dtReturnTable)

                        ' Return the first row
                        If (dtReturnTable.Rows.Count > 0) Then
                            ' Nothing is returned when no row matches. The cast relies on clsDtTax
                            ' producing clsDrTax rows.
                            GetDataRowLike = DirectCast(dtReturnTable.Rows(0), clsDrTax)
                        End If

                    End Using

                End Using

            End Using

        Catch threadEx As Threading.ThreadAbortException

            ' Thread aborts pass through.
            Throw
        Catch ex As Exception

            ' The original failure stays available as the inner exception.
            Throw New ApplicationException( _
             "clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " & _
             ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first clsDrTax row
    ''' from the Tax table that matches the 
    ''' specified criteria.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer) As clsDbTax.clsDrTax

        ' The statement text is constant, and the ID is bound through @ID.
        Dim strSQL As String                ' SQL statement
        Dim scCommand As SqlClient.SqlCommand   ' Command object
        Dim sdaAdapter As SqlClient.SqlDataAdapter  ' Data adapter object

        ' The first row of this table becomes the result.
        Dim dtReturnTable As clsDbTax.clsDtTax          ' The return table


        ' A call such as GetDataRow(conn, 5) binds to this overload rather than to the ParamArray
        ' one, because VB prefers the overload that needs no ParamArray expansion.
        Try
            ' Build strSQL statement
            strSQL = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], " & _
             "[UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], " & _
             "[Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], " & _
             "[Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], " & _
             "[ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], " & _
             "[Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], " & _
             "[Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], " & _
             "[Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], " & _
             "[BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], " & _
             "[BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], " & _
             "[BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], " & _
             "[BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], " & _
             "[BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], " & _
             "[BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], " & _
             "[BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], " & _
             "[BracketValue29], [BracketValue30] " & _
             "FROM [Tax] WHERE [ID] = @ID"

            ' Create the query
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)

            ' The caller's connection is neither opened nor closed here except by Fill, which
            ' restores a closed connection to closed.
            Using scCommand

                ' Set command time-out
                scCommand.CommandTimeout = 15

                ' Add parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Create a data adapter
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)

                ' The adapter is disposed once the table has been filled.
                Using sdaAdapter

                    ' Create the return data table
                    dtReturnTable = New clsDbTax.clsDtTax()

                    ' The table is disposed after the row is taken; the row stays attached to it.
                    Using dtReturnTable

                        ' Fill the data table
                        sdaAdapter.Fill(dtReturnTable)

                        ' Return the first row
                        If (dtReturnTable.Rows.Count > 0) Then
                            ' If no row has this ID, the function returns Nothing. If several do,
                            ' the first one read wins.
                            GetDataRow = DirectCast(dtReturnTable.Rows(0), clsDrTax)
                        End If

                    End Using

                End Using

            End Using

        Catch threadEx As Threading.ThreadAbortException

            ' Thread aborts are not wrapped.
            Throw
        Catch ex As Exception

            ' The inner exception holds the original error from the command or the cast.
            Throw New ApplicationException( _
             "clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region

End Class
