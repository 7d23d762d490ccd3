' Reads rows of the Tax table into a clsDsTax data set and deletes Tax rows by ID, all through
' SqlClient commands with a 15-second timeout. The filtered readers turn each caller-supplied
' SqlParameter into a WHERE term: the column is the parameter name without its '@', and the terms
' are joined with AND. The same parameters are then passed to the command, so values are bound
' rather than spliced into the SQL text. The Like variants switch string-valued terms to LIKE, and
' the Sort variants append a caller ORDER BY only after it passes a pattern check. Every member
' wraps failures other than ThreadAbortException in an ApplicationException carrying the original
' as inner exception. The readers and two of the deletes run on the caller's connection, while the
' single-argument Delete opens its own.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTax
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsTax
        Try
            Dim aWhereConditions As New List(Of String)
            For Each paramItem As SqlParameter In aspParams
                ' The name doubles as SQL placeholder and, once stripped, as column name, so a
                ' name lacking '@' is rejected before any SQL is built.
                If Not paramItem.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramItem.ParameterName)
                End If
                ' Trim("@"c) strips '@' from both ends of the name, and the result goes inside
                ' brackets as is. It must therefore match a column of Tax, or the server rejects
                ' the command when it runs and the error surfaces as the wrapped
                ' ApplicationException below.
                aWhereConditions.Add("[" & paramItem.ParameterName.Trim("@"c) & "] = " & paramItem.ParameterName)
            Next
            ' Every reader in this file selects this same column list, so the "Tax" table of
            ' clsDsTax receives the same columns whichever method filled it.
            Dim strSql As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"
            ' Joining with AND means a row must satisfy all parameters at once; zero parameters
            ' leaves the query unfiltered.
            If aWhereConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", aWhereConditions.ToArray)
            End If
            ' Accepts an empty or whitespace-only sort, or a comma-separated list of items. Each
            ' item is a bare word or a bracketed name of word characters and spaces, optionally
            ' dotted into several parts, and optionally followed by ASC or DESC in any letter
            ' case. For example, "Code DESC, [Description]" and "dbo.Tax.ID asc" pass, while
            ' "Code;x" or "Code DESC ASC" fail and throw. A Nothing sort is tested as "" and so
            ' passes.
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' Only a non-blank sort adds ORDER BY, and it must follow the WHERE clause built
            ' above, which is why filtering comes first. The original, untrimmed string is what
            ' gets appended.
            If If(strOrderBy, "").Trim().Length > 0 Then
                strSql &= " ORDER BY " & strOrderBy
            End If
            ' Passing stTransaction enlists the command in the caller's transaction. SqlClient
            ' refuses to run a command that lacks it while its connection has a pending
            ' transaction; Nothing is accepted when there is none.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are added, not copies, so their values
                ' bind to the placeholders named above. A SqlParameter already held by another
                ' command's collection cannot be added here.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create data set and retrieve data from database
                    Dim dsData As New clsDsTax
                    ' Fill loads the result into the table named "Tax" of a new data set; when no
                    ' row matches, that table is simply empty and no error is raised.
                    sdaAdapter.Fill(dsData, "Tax")
                    'Return the data set
                    Return dsData
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so an aborting thread is not reported as
            ' a data error by the handler below.
            Throw
        Catch exErr As Exception
            ' Any other failure, including the '@' and sort-expression checks thrown above, is
            ' wrapped with the original kept as InnerException. Callers therefore see
            ' ApplicationException in every failure case except thread abort.
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & exErr.Message, exErr)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsTax
        Try
            Dim aWhereConditions As New List(Of String)
            For Each paramItem As SqlParameter In aspParams
                If Not paramItem.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramItem.ParameterName)
                End If
                ' The choice depends on the runtime type of Value. A Nothing or DBNull value is
                ' not a String and falls to "=", and a string without % or _ makes LIKE compare
                ' against the whole value.
                If TypeOf (paramItem.Value) Is String Then
                    aWhereConditions.Add("[" & paramItem.ParameterName.Trim("@"c) & "] LIKE " & paramItem.ParameterName)
                Else
                    aWhereConditions.Add("[" & paramItem.ParameterName.Trim("@"c) & "] = " & paramItem.ParameterName)
                End If
            Next
            Dim strSql As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"
            If aWhereConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", aWhereConditions.ToArray)
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create data set and retrieve data from database
                    Dim dsData As New clsDsTax
                    sdaAdapter.Fill(dsData, "Tax")
                    'Return the data set
                    Return dsData
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exErr As Exception
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & exErr.Message, exErr)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE filter of GetDataSetLike with the validated ORDER BY of GetDataSetSort.
    ''' The sort check runs after the WHERE terms are built, so a bad sort is reported only once
    ''' every parameter name has passed its own check.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsTax
        Try
            Dim aWhereConditions As New List(Of String)
            For Each paramItem As SqlParameter In aspParams
                If Not paramItem.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramItem.ParameterName)
                End If
                If TypeOf (paramItem.Value) Is String Then
                    aWhereConditions.Add("[" & paramItem.ParameterName.Trim("@"c) & "] LIKE " & paramItem.ParameterName)
                Else
                    aWhereConditions.Add("[" & paramItem.ParameterName.Trim("@"c) & "] = " & paramItem.ParameterName)
                End If
            Next
            Dim strSql As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"
            If aWhereConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", aWhereConditions.ToArray)
            End If
            ' Applies the same pattern test as GetDataSetSort. A well-formed sort naming a column
            ' that Tax lacks passes here and fails at the server instead.
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            If If(strOrderBy, "").Trim().Length > 0 Then
                strSql &= " ORDER BY " & strOrderBy
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create data set and retrieve data from database
                    Dim dsData As New clsDsTax
                    sdaAdapter.Fill(dsData, "Tax")
                    'Return the data set
                    Return dsData
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exErr As Exception
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & exErr.Message, exErr)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsTax
        Try
            Dim strSql As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the parameter type from the Integer argument, giving an int
                ' parameter for the ID comparison.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create data set and retrieve data from database
                    Dim dsData As New clsDsTax
                    sdaAdapter.Fill(dsData, "Tax")
                    'Return the data set
                    Return dsData
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exErr As Exception
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & exErr.Message, exErr)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet(ID); only the prefix of its error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsTax
        Try
            Dim strSql As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create data set and retrieve data from database
                    Dim dsData As New clsDsTax
                    sdaAdapter.Fill(dsData, "Tax")
                    'Return the data set
                    Return dsData
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exErr As Exception
            Throw New ApplicationException("clsDbTax.GetRecord: Error retrieving data from table ""Tax"": " & exErr.Message, exErr)
        End Try
    End Function

    ''' <summary>
    ''' Performs an equality-filtered read without sorting. With several parameters every named
    ''' column must match, and with none the whole table is read.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsTax
        Try
            Dim aWhereConditions As New List(Of String)
            For Each paramItem As SqlParameter In aspParams
                If Not paramItem.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramItem.ParameterName)
                End If
                aWhereConditions.Add("[" & paramItem.ParameterName.Trim("@"c) & "] = " & paramItem.ParameterName)
            Next
            Dim strSql As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"
            If aWhereConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", aWhereConditions.ToArray)
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create data set and retrieve data from database
                    Dim dsData As New clsDsTax
                    sdaAdapter.Fill(dsData, "Tax")
                    'Return the data set
                    Return dsData
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exErr As Exception
            Throw New ApplicationException("clsDbTax.GetRecord: Error retrieving data from table ""Tax"": " & exErr.Message, exErr)
        End Try
    End Function

    ''' <summary>
    ''' Performs a LIKE-filtered read without sorting; it behaves the same as GetDataSetLike apart
    ''' from the prefix of its error message.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsTax
        Try
            Dim aWhereConditions As New List(Of String)
            For Each paramItem As SqlParameter In aspParams
                If Not paramItem.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramItem.ParameterName)
                End If
                If TypeOf (paramItem.Value) Is String Then
                    aWhereConditions.Add("[" & paramItem.ParameterName.Trim("@"c) & "] LIKE " & paramItem.ParameterName)
                Else
                    aWhereConditions.Add("[" & paramItem.ParameterName.Trim("@"c) & "] = " & paramItem.ParameterName)
                End If
            Next
            Dim strSql As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"
            If aWhereConditions.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", aWhereConditions.ToArray)
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create data set and retrieve data from database
                    Dim dsData As New clsDsTax
                    sdaAdapter.Fill(dsData, "Tax")
                    'Return the data set
                    Return dsData
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exErr As Exception
            Throw New ApplicationException("clsDbTax.GetRecord: Error retrieving data from table ""Tax"": " & exErr.Message, exErr)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row with the given ID on a connection opened from
    ''' modDeclarations.Settings.RmsConnectionString. The delete therefore commits at once and takes
    ''' no part in any caller transaction. An ID with no row deletes nothing and raises no error,
    ''' because the affected-row count from ExecuteNonQuery is ignored.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [Tax] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' ExecuteNonQuery, unlike Fill, needs an already open connection, so the open must
                ' precede the command.
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    scCommand.ExecuteNonQuery()
                End Using
                ' If an exception skips this Close, the Using block's Dispose still closes and
                ' releases the connection.
                scConnection.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exErr As Exception
            ' The inner exception keeps the original SqlException, including its server error
            ' number, for callers that need more than the message.
            Throw New ApplicationException("clsDbTax.Delete: Error deleting data from table ""Tax"": " & exErr.Message, exErr)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes on a connection the caller owns and must already have opened; this overload neither
    ''' opens nor closes it. No transaction is attached, so it fails when that connection has a
    ''' pending transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [Tax] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exErr As Exception
            Throw New ApplicationException("clsDbTax.Delete: Error deleting data from table ""Tax"": " & exErr.Message, exErr)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes inside the caller's transaction, so the removal becomes permanent only when the
    ''' caller commits and is undone by a rollback. The connection must be open and must own
    ''' stTransaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [Tax] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped here as in the other members, keeping the
            ' single ApplicationException wrapping for genuine delete failures.
            Throw
        Catch exErr As Exception
            Throw New ApplicationException("clsDbTax.Delete: Error deleting data from table ""Tax"": " & exErr.Message, exErr)
        End Try
    End Sub

End Class
