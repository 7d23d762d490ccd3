' Loads rows of the Substitute table (ID, ItemID, SubstituteItemID, DBTimeStamp) from SQL Server
' into typed data sets, data tables or single data rows. Every method builds a SELECT text, runs
' it through a SqlCommand with a 15-second timeout and fills the result with a SqlDataAdapter. The
' methods that take a transaction attach it to the command, so the read runs inside that
' transaction. Filters come from a fixed @ID parameter or from a ParamArray of SqlParameter
' objects; each name, minus its "@", becomes a column name, and the conditions are joined with
' AND, with the Like variants using LIKE for string values. Sort variants append a caller-supplied
' ORDER BY only after it passes a pattern check, and every failure except a thread abort leaves as
' an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSubstitute

#Region "Public Methods"

    ''' <summary>
    ''' Returns a new clsDsSubstitute holding the rows whose ID equals intID, ordered by strOrderBy.
    ''' It runs on scConnection without a transaction, so it cannot be used while that connection
    ''' has a pending local transaction, because SqlCommand refuses to execute in that state.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsSubstitute

        Dim strSQL As String
        '//---------------------------------------------------------
        '// Build the SQL Select Statement
        '//---------------------------------------------------------
        Try
            ' strOrderBy is concatenated straight into the SQL, so it must first match this
            ' pattern: one or more comma-separated column references, each a word or a bracketed
            ' name of word characters and spaces, optionally dotted and optionally followed by ASC
            ' or DESC in any case. For example "[ItemID] desc, Substitute.ID" passes, while "" or
            ' "ID;" fails. Nothing also fails, and the ApplicationException raised here is caught
            ' below and wrapped again.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' The WHERE comes before the ORDER BY because SQL requires that order; @ID is supplied
            ' as a parameter, not as text.
            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]" & _
             " WHERE [ID] = @ID" & _
             " ORDER BY " & strOrderBy
            ' The Using blocks dispose the command and the adapter even when Fill throws; the
            ' connection itself belongs to the caller and is not disposed here.
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)      ' Command to select the rows
                ' Fifteen seconds, in place of SqlCommand's default of thirty, before the query is
                ' abandoned with a timeout error.
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)         ' Adapter to fill the data set
                    GetDataSetSort = New clsDsSubstitute
                    ' Fill opens scConnection if it is closed and closes it again afterwards, but
                    ' leaves an already open connection open. Rows go into the data set's table
                    ' named "Substitute", which the adapter creates if the data set has no table
                    ' by that name.
                    daAdaptor.Fill(GetDataSetSort, "Substitute")
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            ' A thread abort is passed on unchanged so that the general handler below does not
            ' wrap it.
            Throw
        Catch exError As Exception
            ' Any other failure, including the sort-order and parameter-name checks raised inside
            ' the Try, is wrapped with the table name, and the original is kept as the inner
            ' exception.
            Throw New ApplicationException( _
             "clsDbSubstitute.GetDataSet: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Returns a new clsDsSubstitute with the row or rows whose ID equals intID. It has no
    ''' transaction argument, so it runs only on a connection without a pending local transaction;
    ''' an empty data set means no match.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsSubstitute

        Dim strSQL As String                                ' The SQL Select Statement

        '//---------------------------------------------------------
        '// Build the SQL Select statement and load into DataSet 
        '//---------------------------------------------------------
        Try
            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]" & _
             " WHERE [ID] = @ID"
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)      ' Command to select the rows
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)         ' Adapter to fill the dataset
                    GetRecord = New clsDsSubstitute
                    ' The function's own name serves as the result variable, so the data set
                    ' assigned above is what the caller receives once Fill completes.
                    daAdaptor.Fill(GetRecord, "Substitute")
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetRecord: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function

    Friend Shared Function GetRecord( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter) As clsDsSubstitute

        Dim colWheres As List(Of String)              ' Column names for WhereClause
        Dim prmParam As SqlParameter            ' A parameter from aspParams
        Dim strSQL As String                                ' The SQL Select Statement

        Try
            colWheres = New List(Of String)
            '//---------------------------------------------------------
            '// Build the SQL Select statement and load into DataSet
            '//---------------------------------------------------------

            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]"

            '//---------------------------------------------------------
            '// Build the WHERE clause
            '//---------------------------------------------------------

            For Each prmParam In aspParams
                ' The name doubles as the SQL placeholder, so it must start with "@"; otherwise
                ' the statement would reference a placeholder that no parameter fills.
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                ' Trim removes "@" from both ends of the name, so "@ItemID" yields "[ItemID] =
                ' @ItemID".
                colWheres.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            Next
            ' With two parameters named @ItemID and @SubstituteItemID the text becomes " WHERE
            ' [ItemID] = @ItemID AND [SubstituteItemID] = @SubstituteItemID"; with none, no WHERE
            ' is added.
            If colWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(colWheres.ToArray, " AND ")
            End If
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)      ' Command to select the rows
                cmdSelect.CommandTimeout = 15
                ' The caller's own SqlParameter objects are added to this command. A SqlParameter
                ' can belong to only one parameter collection, so callers should pass fresh
                ' parameter objects on each call rather than reusing them from another command.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)         ' Adapter to fill the dataset
                    GetRecord = New clsDsSubstitute
                    daAdaptor.Fill(GetRecord, "Substitute")
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetRecord: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Same as the ParamArray GetRecord, except that a parameter whose Value is a String is matched
    ''' with LIKE. The caller supplies any wildcards in the value itself (for example "%abc%");
    ''' without wildcards the LIKE test compares the whole value.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter) As clsDsSubstitute

        Dim colWheres As List(Of String)              ' Column names for WhereClause
        Dim prmParam As SqlParameter            ' A parameter from aspParams
        Dim strSQL As String                                ' The SQL Select Statement

        Try
            colWheres = New List(Of String)
            '//---------------------------------------------------------
            '// Build the SQL Select statement and load into DataSet
            '//---------------------------------------------------------

            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]"

            '//---------------------------------------------------------
            '// Build the WHERE clause
            '//---------------------------------------------------------

            For Each prmParam In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                ' The test is on the run-time type of Value, so a DBNull, a number or a date uses
                ' "=" even if the column holds text.
                If TypeOf prmParam.Value Is String Then
                    colWheres.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
                Else
                    colWheres.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
                End If
            Next
            If colWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(colWheres.ToArray, " AND ")
            End If
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)      ' Command to select the rows
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)         ' Adapter to fill the dataset
                    GetRecordLike = New clsDsSubstitute
                    daAdaptor.Fill(GetRecordLike, "Substitute")
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetRecord: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function


    ''' <summary>
    ''' Reads the whole table inside stTransaction and returns only its first row, or Nothing when
    ''' the table is empty. The query has no ORDER BY, so which row comes first is not fixed by the
    ''' SQL.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction) As clsDrSubstitute

        Dim strSQL As String                                 ' The SQL Select Statement

        '//---------------------------------------------------------
        '// Initialise the function
        '//---------------------------------------------------------
        GetDataRow = Nothing

        '//---------------------------------------------------------
        '// Build the SQL Select statement and load into data table
        '//---------------------------------------------------------
        Try
            ' No WHERE clause, so every row is fetched even though only one is kept.
            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]"
            ' Passing the transaction to the command is required when the connection has a pending
            ' local transaction; stTransaction may be Nothing when there is none.
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)   ' Command to select the rows
                cmdSelect.CommandTimeout = 15
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)                    ' Adapter to fill the data table
                    Using dtSubstitutes As New clsDtSubstitute                                ' The data table to receive
                        daAdaptor.Fill(dtSubstitutes)
                        If dtSubstitutes.Rows.Count > 0 Then
                            ' The cast requires the rows created by clsDtSubstitute to be
                            ' clsDrSubstitute instances; if they are not, the InvalidCastException
                            ' is wrapped by the handler below.
                            GetDataRow = CType(dtSubstitutes.Rows(0), clsDrSubstitute)
                        End If
                    End Using
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetDataRow: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function

    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrSubstitute

        Dim colWheres As List(Of String)            ' Column names for WhereClause
        Dim prmParam As SqlParameter            ' A parameter from aspParams
        Dim strSQL As String                                 ' The SQL Select Statement

        ' Nothing is set before the Try so that the no-match path returns Nothing rather than an
        ' unassigned result.
        GetDataRow = Nothing

        Try
            colWheres = New List(Of String)

            '//---------------------------------------------------------
            '// Build the SQL Select statement and load into DataSet
            '//---------------------------------------------------------

            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]"

            '//---------------------------------------------------------
            '// Build the WHERE clause
            '//---------------------------------------------------------

            For Each prmParam In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                ' For example "@SubstituteItemID" becomes "[SubstituteItemID] =
                ' @SubstituteItemID"; the conditions are joined with AND below.
                colWheres.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            Next
            If colWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(colWheres.ToArray, " AND ")
            End If
            ' The command carries both the caller's connection and transaction, so the read sees
            ' that transaction's uncommitted changes.
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtSubstitutes As New clsDtSubstitute
                        daAdaptor.Fill(dtSubstitutes)
                        ' Only the first matching row is returned; the WHERE has no ORDER BY, so
                        ' with several matches the choice is not fixed by the query.
                        If dtSubstitutes.Rows.Count > 0 Then
                            GetDataRow = CType(dtSubstitutes.Rows(0), clsDrSubstitute)
                        End If
                    End Using
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetDataRow: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Like GetDataRow with parameters, but String values are compared with LIKE and other values
    ''' with "=", and only the first matching row is returned, or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrSubstitute

        Dim colWheres As List(Of String)            ' Column names for WhereClause
        Dim prmParam As SqlParameter            ' A parameter from aspParams
        Dim strSQL As String                                 ' The SQL Select Statement

        GetDataRowLike = Nothing

        Try
            colWheres = New List(Of String)
            '//---------------------------------------------------------
            '// Build the SQL Select statement and load into DataSet
            '//---------------------------------------------------------

            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]"

            '//---------------------------------------------------------
            '// Build the WHERE clause
            '//---------------------------------------------------------

            For Each prmParam In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                ' A value of "A%" gives "[column] LIKE @column" and matches values starting with
                ' A, while an Integer value gives "[column] = @column".
                If TypeOf prmParam.Value Is String Then
                    colWheres.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
                Else
                    colWheres.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
                End If
            Next
            If colWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(colWheres.ToArray, " AND ")
            End If
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtSubstitutes As New clsDtSubstitute
                        daAdaptor.Fill(dtSubstitutes)
                        If dtSubstitutes.Rows.Count > 0 Then
                            GetDataRowLike = CType(dtSubstitutes.Rows(0), clsDrSubstitute)
                        End If
                    End Using
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetDataRow: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Returns the row with the given ID, read inside stTransaction, or Nothing when no row has
    ''' that ID.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer) As clsDrSubstitute

        Dim strSQL As String                                 ' The SQL Select Statement

        '//---------------------------------------------------------
        '// Initialise the function
        '//---------------------------------------------------------
        GetDataRow = Nothing

        '//---------------------------------------------------------
        '// Build the SQL Select statement and load into data table
        '//---------------------------------------------------------
        Try
            ' The ID is passed as the @ID parameter, not concatenated into the text.
            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]" & _
             " WHERE [ID] = @ID"
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)   ' Command to select the rows
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)                    ' Adapter to fill the data table
                    Using dtSubstitutes As New clsDtSubstitute                                ' The data table to receive
                        daAdaptor.Fill(dtSubstitutes)
                        ' An empty result leaves the Nothing assigned before the Try as the return
                        ' value.
                        If dtSubstitutes.Rows.Count > 0 Then
                            GetDataRow = CType(dtSubstitutes.Rows(0), clsDrSubstitute)
                        End If
                    End Using
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetDataRow: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Returns a new clsDtSubstitute with every row of the table, read inside stTransaction, in no
    ''' order fixed by the query.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction) As clsDtSubstitute

        Dim strSQL As String                                 ' The SQL Select Statement
        '//---------------------------------------------------------
        '// Build the SQL Select statement and load into data table
        '//---------------------------------------------------------
        Try
            ' The column list is the same in every method of this class, so each filled table or
            ' data set receives the same four columns.
            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]"
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)   ' Command to select the rows
                cmdSelect.CommandTimeout = 15
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)                    ' Adapter to fill the data table
                    GetDataTable = New clsDtSubstitute
                    ' Filling a bare data table needs no table name; the adapter adds the columns
                    ' and rows directly to GetDataTable.
                    daAdaptor.Fill(GetDataTable)
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetDataTable: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row of the table ordered by strOrderBy, read inside stTransaction.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction) As clsDtSubstitute

        Dim strSQL As String                                 ' The SQL Select Statement
        '//---------------------------------------------------------
        '// Build the SQL Select statement and load into data table
        '//---------------------------------------------------------
        Try
            ' Same pattern as in GetDataSetSort. A value such as "SubstituteItemID ASC, ID DESC"
            ' is accepted; anything with other punctuation or keywords is rejected and then
            ' wrapped by the handler below.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' Without a WHERE clause, the ORDER BY follows the FROM directly.
            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]" & _
             " ORDER BY " & strOrderBy
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)   ' Command to select the rows
                cmdSelect.CommandTimeout = 15
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)                    ' Adapter to fill the data table
                    GetDataTableSort = New clsDtSubstitute
                    daAdaptor.Fill(GetDataTableSort)
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetDataTable: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function


    ''' <summary>
    ''' Returns a clsDtSubstitute with the rows that match every parameter by equality, read inside
    ''' stTransaction; with no parameters it returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtSubstitute

        Dim colWheres As List(Of String)              ' Column names for WhereClause
        Dim prmParam As SqlParameter            ' A parameter from aspParams
        Dim strSQL As String                                 ' The SQL Select Statement

        Try
            colWheres = New List(Of String)
            '//---------------------------------------------------------
            '// Build the SQL Select statement and load into data table
            '//---------------------------------------------------------
            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]"

            '//---------------------------------------------------------
            '// Build the WHERE clause
            '//---------------------------------------------------------

            For Each prmParam In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                colWheres.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            Next
            ' Join with " AND " means a row must satisfy every condition; there is no way to
            ' request OR through this method.
            If colWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(colWheres.ToArray, " AND ")
            End If
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)   ' Command to select the rows
                cmdSelect.CommandTimeout = 15
                ' The placeholders written into the WHERE text and the parameters added here are
                ' the same objects, so each placeholder has a value.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)                    ' Adapter to fill the data table
                    GetDataTable = New clsDtSubstitute
                    daAdaptor.Fill(GetDataTable)
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetDataTable: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Combines the parameter filter of GetDataTable with the ORDER BY of GetDataTableSort, reading
    ''' inside stTransaction.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtSubstitute

        Dim colWheres As List(Of String)              ' Column names for WhereClause
        Dim prmParam As SqlParameter            ' A parameter from aspParams
        Dim strSQL As String                                 ' The SQL Select Statement

        Try
            colWheres = New List(Of String)
            '//---------------------------------------------------------
            '// Build the SQL Select statement and load into data table
            '//---------------------------------------------------------
            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]"

            '//---------------------------------------------------------
            '// Build the WHERE clause
            '//---------------------------------------------------------

            For Each prmParam In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                colWheres.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            Next
            If colWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(colWheres.ToArray, " AND ")
            End If
            ' The sort order is checked only after the parameter loop, so a parameter-name error
            ' is reported before a bad sort order; either one ends up wrapped by the handler
            ' below.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' The ORDER BY is appended after any WHERE, giving for example " WHERE [ItemID] =
            ' @ItemID ORDER BY ID DESC".
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)   ' Command to select the rows
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)                    ' Adapter to fill the data table
                    GetDataTableSort = New clsDtSubstitute
                    daAdaptor.Fill(GetDataTableSort)
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetDataTable: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row matching all parameters, read inside stTransaction, using LIKE for String
    ''' values and "=" for the rest; with no parameters it returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtSubstitute

        Dim colWheres As List(Of String)              ' Column names for WhereClause
        Dim prmParam As SqlParameter            ' A parameter from aspParams
        Dim strSQL As String                                 ' The SQL Select Statement

        Try
            colWheres = New List(Of String)
            '//---------------------------------------------------------
            '// Build the SQL Select statement and load into data table
            '//---------------------------------------------------------
            strSQL = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp]" & _
             " FROM [Substitute]"

            '//---------------------------------------------------------
            '// Build the WHERE clause
            '//---------------------------------------------------------

            For Each prmParam In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                ' Only a String Value gets LIKE, so a mix such as @ItemID = 5 and a String value
                ' of "%x%" for another column yields one "=" condition and one LIKE condition
                ' joined by AND.
                If TypeOf prmParam.Value Is String Then
                    colWheres.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
                Else
                    colWheres.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
                End If
            Next
            If colWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(colWheres.ToArray, " AND ")
            End If
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)   ' Command to select the rows
                cmdSelect.CommandTimeout = 15
                ' As elsewhere, the caller's parameter objects are attached to this command, and
                ' each one may belong to only one parameter collection at a time.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)                    ' Adapter to fill the data table
                    GetDataTableLike = New clsDtSubstitute
                    daAdaptor.Fill(GetDataTableLike)
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException( _
             "clsDbSubstitute.GetDataTable: Error retrieving data from table """ & "Substitute" & """: " & exError.Message, exError)
        End Try

    End Function
#End Region

End Class
