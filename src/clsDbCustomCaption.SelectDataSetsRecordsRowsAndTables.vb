' Reads rows of the CustomCaption table through ADO.NET SqlClient and returns them as the typed
' DataSet clsDsCustomCaption, the typed table clsDtCustomCaption or a single clsDrCustomCaption
' row. Each method builds a SELECT of the five columns and may add a WHERE clause, either [ID] =
' @ID or one built from caller-supplied SqlParameters whose names double as column names. It may
' also add an ORDER BY that IsValidOrderBy checks first, then fills the result with a
' SqlDataAdapter under a 15 second timeout. The row and table methods also take a SqlTransaction
' so they can run inside a transaction the caller has open on the same connection. Failures other
' than ThreadAbortException are wrapped in an ApplicationException that names the method and table
' and keeps the original as InnerException.
Partial Friend NotInheritable Class clsDbCustomCaption

#Region " Select Methods (1+)"

    ' Returns a strongly typed DataSet whose contents are defined by the command text and filter passed in.
    ' Uses LIKE semantics instead of = semantics for string fields in the WHERE clause.
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomCaption

        Try
            ' Holds one condition per parameter; they are joined with AND, so a row must satisfy
            ' every parameter to be returned.
            Dim alWhere As New List(Of String)

            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Parameter names map straight to column names, so "@Style" filters the column
                ' [Style]; a name without the leading '@' is refused before any SQL is built, and
                ' that exception is then wrapped by the Catch below like any other failure.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only parameters whose Value is a String get LIKE, so the caller puts wildcards
                ' into the value itself, e.g. "@Caption" with "Tot%" yields "[Caption] LIKE
                ' @Caption" and matches captions starting with Tot; Integer, Date or DBNull values
                ' keep "=".
                If TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends of the name to form the bracketed column,
                    ' while the untrimmed name stays as the placeholder that the attached
                    ' parameter fills.
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            ' With no parameters the WHERE clause is left off and the whole table is read, e.g.
            ' GetDataSetLikeSort("ID", conn) returns every row ordered by ID.
            If alWhere.Count > 0 Then
                strCommandText &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If
            ' The sort text is pasted into the SQL rather than bound as a parameter, so it is
            ' checked against the column list first; the ArgumentException raised here is caught
            ' below and reaches the caller as an ApplicationException.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New ArgumentException("Invalid sort order: " & strOrderBy)
            End If
            ' ORDER BY is always appended, so this method needs a non-empty sort; IsValidOrderBy
            ' has already refused Nothing and empty text.
            strCommandText &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection)
                ' CommandTimeout is in seconds; a query running longer fails and surfaces as the
                ' wrapped ApplicationException.
                scCommand.CommandTimeout = 15
                ' The caller's own parameter objects supply the placeholder values; a SqlParameter
                ' still held by another command's collection cannot be added again, so callers
                ' pass fresh parameter objects on each call.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsCustomCaption
                    ' Fill opens the connection if it is closed and closes it afterwards, leaving
                    ' an already open connection open; rows go into the dataset table named
                    ' "CustomCaption".
                    sdaDataAdapter.Fill(dsDataSet, "CustomCaption")

                    Return dsDataSet
                End Using
            End Using

        Catch excThread As Threading.ThreadAbortException
            ' Rethrown unchanged so the abort is not hidden inside the ApplicationException built
            ' by the next Catch.
            Throw
        Catch excDb As Exception
            ' The inner exception is kept, so the SqlException number and details stay available
            ' to the caller.
            Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

    End Function

    ' Returns a strongly typed DataSet whose contents are defined by the command text and filter passed in.
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsCustomCaption

        Try
            ' An ID with no matching row gives an empty table in the dataset rather than an error.
            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL int type from the Integer argument.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsCustomCaption
                    sdaDataAdapter.Fill(dsDataSet, "CustomCaption")

                    Return dsDataSet
                End Using
            End Using

        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

    End Function

    ' Returns a strongly typed DataSet whose contents are defined by the command text and filter passed in.
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsCustomCaption

        Try
            ' Checked before the text is built, because the sort is concatenated into the SQL
            ' after the bound @ID filter.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New ArgumentException("Invalid sort order: " & strOrderBy)
            End If
            ' Combines the single-ID filter with the caller's sort, e.g. strOrderBy "Caption DESC"
            ' gives "... WHERE [ID] = @ID ORDER BY Caption DESC".
            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsCustomCaption
                    sdaDataAdapter.Fill(dsDataSet, "CustomCaption")

                    Return dsDataSet
                End Using
            End Using

        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

    End Function

    ' Returns a strongly typed DataSet whose contents are defined by the command text and filter passed in.
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsCustomCaption

        Try
            ' Same query and result shape as the single-ID GetDataSet; only the method name in the
            ' error message differs.
            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsCustomCaption
                    sdaDataAdapter.Fill(dsDataSet, "CustomCaption")

                    Return dsDataSet
                End Using
            End Using

        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetRecord: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

    End Function

    ' Returns a strongly typed DataSet whose contents are defined by the command text and filter passed in.
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomCaption

        Try
            Dim alWhere As New List(Of String)

            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Every parameter uses "=", even string ones, so a value such as "Tot%" is
                ' compared literally; GetRecordLike is the LIKE form of this method.
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            ' No parameters means no filter, so the whole table comes back in the dataset.
            If alWhere.Count > 0 Then
                strCommandText &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsCustomCaption
                    sdaDataAdapter.Fill(dsDataSet, "CustomCaption")

                    Return dsDataSet
                End Using
            End Using

        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetRecord: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

    End Function

    ' Returns a strongly typed DataSet whose contents are defined by the command text and filter passed in.
    ' Uses LIKE semantics instead of = semantics for string fields in the WHERE clause.
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomCaption

        Try
            Dim alWhere As New List(Of String)

            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same rule as GetDataSetLikeSort: String values are matched with LIKE, everything
                ' else with "=", and no ORDER BY is added, so row order is whatever the server
                ' returns.
                If TypeOf spParam.Value Is String Then
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If alWhere.Count > 0 Then
                strCommandText &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsCustomCaption
                    sdaDataAdapter.Fill(dsDataSet, "CustomCaption")

                    Return dsDataSet
                End Using
            End Using

        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetRecord: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

    End Function

    ' Returns a single typed data row whose contents are defined by the 
    ' command text and filter passed in.
    ' Returns Nothing if no rows are found.
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrCustomCaption
        ' Stays Nothing when the query finds no rows, which is how callers detect "not found".
        Dim drRow As clsDrCustomCaption = Nothing

        Try
            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"
            ' The transaction is passed to the command because SqlClient refuses to run a command
            ' on a connection with a pending local transaction unless the command carries it;
            ' Nothing is accepted when there is none.
            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtDataTable As New clsDtCustomCaption
                        ' No filter and no ORDER BY, so every row is read and the one returned is
                        ' simply the first the server sends, with no fixed choice.
                        sdaDataAdapter.Fill(dtDataTable)
                        If dtDataTable.Rows.Count > 0 Then
                            ' Only the first row is kept and later matches are dropped; the
                            ' DirectCast relies on clsDtCustomCaption creating its rows as
                            ' clsDrCustomCaption, otherwise the InvalidCastException is wrapped
                            ' below.
                            drRow = DirectCast(dtDataTable.Rows(0), clsDrCustomCaption)
                        End If
                    End Using
                End Using

            End Using
        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

        Return drRow
    End Function

    ' Returns a single typed data row whose contents are defined by the 
    ' command text and filter passed in.
    ' Returns Nothing if no rows are found.
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCustomCaption
        Dim drRow As clsDrCustomCaption = Nothing

        Try
            Dim alWhere As New List(Of String)
            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Always "=" matching, like GetRecord; use GetDataRowLike for wildcard matching on
                ' string values.
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            ' With an empty parameter list the query reads the whole table and the method returns
            ' its first row, not Nothing.
            If alWhere.Count > 0 Then
                strCommandText &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Runs inside stTransaction as well, so the filter sees the transaction's own
                ' uncommitted changes.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtDataTable As New clsDtCustomCaption
                        sdaDataAdapter.Fill(dtDataTable)
                        If dtDataTable.Rows.Count > 0 Then
                            drRow = DirectCast(dtDataTable.Rows(0), clsDrCustomCaption)
                        End If
                    End Using
                End Using
            End Using
        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

        Return drRow
    End Function

    ' Returns a single typed data row whose contents are defined by the 
    ' command text and filter passed in.
    ' Uses LIKE semantics instead of = semantics for string fields in the WHERE clause.
    ' Returns Nothing if no rows are found.
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCustomCaption
        Dim drRow As clsDrCustomCaption = Nothing

        Try
            Dim alWhere As New List(Of String)
            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values use LIKE and others "="; if several rows match, only the first one
                ' returned by the server is kept.
                If TypeOf spParam.Value Is String Then
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            If alWhere.Count > 0 Then
                strCommandText &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtDataTable As New clsDtCustomCaption
                        sdaDataAdapter.Fill(dtDataTable)
                        If dtDataTable.Rows.Count > 0 Then
                            drRow = DirectCast(dtDataTable.Rows(0), clsDrCustomCaption)
                        End If
                    End Using
                End Using
            End Using
        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

        Return drRow
    End Function

    ' Returns a single typed data row whose contents are defined by the 
    ' command text and filter passed in.
    ' Returns Nothing if no rows are found.
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDrCustomCaption
        Dim drRow As clsDrCustomCaption = Nothing

        Try
            ' Single-ID lookup inside the caller's transaction; an unmatched ID returns Nothing.
            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtDataTable As New clsDtCustomCaption
                        sdaDataAdapter.Fill(dtDataTable)
                        If dtDataTable.Rows.Count > 0 Then
                            ' The same first-row rule applies; for an ID lookup there is normally
                            ' only one candidate row.
                            drRow = DirectCast(dtDataTable.Rows(0), clsDrCustomCaption)
                        End If
                    End Using
                End Using
            End Using
        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

        Return drRow
    End Function

    ' Returns a typed data table whose contents are defined by the 
    ' command text and filter passed in.
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtCustomCaption

        Try
            ' Reads the whole table without filter or sort inside the given transaction.
            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"
            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtCustomCaption
                    ' An empty table is returned, not Nothing, when CustomCaption has no rows.
                    sdaDataAdapter.Fill(dtDataTable)

                    Return dtDataTable
                End Using
            End Using

        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

    End Function

    ' Returns a typed data table whose contents are defined by the 
    ' command text and filter passed in.
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtCustomCaption

        Try
            ' Validated first because the sort text is concatenated into the SQL below.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New ArgumentException("Invalid sort order: " & strOrderBy)
            End If
            ' No WHERE clause here: every row is returned in the requested order, e.g. "Style,
            ' Caption" sorts by Style and then Caption within each Style.
            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption] ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtCustomCaption
                    sdaDataAdapter.Fill(dtDataTable)

                    Return dtDataTable
                End Using
            End Using

        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try

    End Function

    ' Returns a typed data table whose contents are defined by the 
    ' command text and filter passed in.
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCustomCaption
        Try
            Dim alWhere As New List(Of String)
            Dim strCommandText As String = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp] FROM [CustomCaption]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Exact "=" matching on every parameter, joined with AND, as in GetRecord but
                ' returning the typed table inside the transaction.
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            ' Without parameters the result is the whole table, the same as the two-argument
            ' GetDataTable.
            If alWhere.Count > 0 Then
                strCommandText &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If


            Using scCommand As New SqlClient.SqlCommand(strCommandText, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtCustomCaption
                    sdaDataAdapter.Fill(dtDataTable)

                    Return dtDataTable
                End Using
            End Using

        Catch excThread As Threading.ThreadAbortException
            Throw
        Catch excDb As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & excDb.Message, excDb)
        End Try


    End Function

    ' Accepts only a comma separated list of the table's columns, each optionally followed by ASC or DESC.
    Private Shared Function IsValidOrderBy(ByVal strOrderBy As String) As Boolean
        ' Nothing is rejected outright so the callers never append an empty or missing ORDER BY.
        If strOrderBy Is Nothing Then Return False
        ' The allowed names are exactly the five columns the queries select.
        Dim astrColumns() As String = {"ID", "HQID", "Style", "Caption", "DBTimeStamp"}
        ' Each comma-separated part is checked on its own; a trailing comma as in "ID," leaves an
        ' empty part, which fails the word-count test.
        For Each strPart As String In strOrderBy.Split(","c)
            ' Spaces and tabs both separate words, and runs of them are collapsed, so "Caption
            ' DESC" yields two words.
            Dim astrWords() As String = strPart.Trim.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            ' A part must be a column alone or a column plus one direction word, e.g. "Style ASC
            ' NULLS" has three words and is rejected, as is an empty part.
            If astrWords.Length < 1 OrElse astrWords.Length > 2 Then Return False
            ' Square brackets are stripped and the match ignores case, so "[id]" and "caption" are
            ' both accepted.
            If Not astrColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) Then Return False
            ' The direction is uppercased before the check, so "desc" is accepted; anything else,
            ' e.g. "DOWN", fails the whole sort.
            If astrWords.Length = 2 AndAlso Not {"ASC", "DESC"}.Contains(astrWords(1).ToUpperInvariant) Then Return False
        Next strPart
        ' Reached only when every part passed, e.g. "Caption DESC, [ID]" splits into "Caption
        ' DESC" and "[ID]", both valid, so the result is True.
        Return True
    End Function

#End Region

End Class
