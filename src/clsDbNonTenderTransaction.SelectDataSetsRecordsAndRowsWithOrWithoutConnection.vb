' Reads rows of the NonTenderTransaction table from SQL Server, either into the typed dataset
' clsDsNonTenderTransaction or as a single typed row. A family of Friend Shared functions does
' this, and they differ only in how the SELECT is filtered and sorted. Each dataset function
' builds the same nine-column SELECT and may append a WHERE clause, built from caller-supplied
' SqlParameter names or from a fixed @ID, and an ORDER BY from the sort string. It then opens its
' own connection from Settings.RmsConnectionString, fills a new dataset with a 15-second command
' timeout and disposes everything before returning. GetDataRow instead runs on a connection the
' caller owns and returns only the first row. The functions keep no state of their own between
' calls, so no call order is required.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNonTenderTransaction

#Region " GetDataSet "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a typed dataset with a copy of every record in the table.
    ''' </summary>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetDataSet() As clsDsNonTenderTransaction

        ' Any failure inside this block, including a failed Open or Fill, leaves through the catch
        ' clauses below, so a caller never gets Nothing back; an empty table yields a dataset
        ' whose table has zero rows.
        Try

            ' The column list is fixed and repeated in every query of this class, so a new column
            ' in the table is not read until each of these strings is changed.
            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction]"

            ' A new connection is opened per call, and the Using block disposes it even when Fill
            ' throws, so the explicit Close below only runs on the normal path.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' The timeout is in seconds, half of SqlCommand's own default of 30, and a
                    ' query that runs longer fails with a timeout error that is wrapped like any
                    ' other.
                    scCommand.CommandTimeout = 15
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ' Each call creates its own dataset, so results of separate calls never
                        ' share rows or tables.
                        Dim dsTable As New clsDsNonTenderTransaction
                        ' Passing the name NonTenderTransaction makes Fill load the rows into the
                        ' dataset table of that name instead of a generic "Table" entry.
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        ' Assigning to the function name sets the return value; the adapter and
                        ' command are still disposed as the Using blocks end, which leaves the
                        ' filled dataset intact.
                        GetDataSet = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not turned into an ApplicationException
            ' by the handler below.
            Throw

        Catch ex As Exception
            ' The prefix names the function, and the original SqlException or other error is kept
            ' as InnerException, so callers can still reach the server's error details.
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " GetDataSetSort "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a typed dataset with a copy of every record in the table.
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' A string containing the name of the column to sort by, and optionally
    ''' the keyword DESC for a descending sort.
    ''' </param>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsNonTenderTransaction

        ' Same flow as the parameterless GetDataSet, with an ORDER BY appended to the text. A call
        ' with only a string argument binds to this overload and not to the ParamArray one,
        ' because VB prefers the form that needs no ParamArray expansion.
        Try

            ' The value returned by CheckOrderBy is concatenated into the SQL text rather than
            ' passed as a parameter, because a parameter cannot name a column. For example, a
            ' returned "Time DESC" makes the query end in "FROM [NonTenderTransaction] ORDER BY
            ' Time DESC".
            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction] " _
             & "ORDER BY " & CheckOrderBy(strOrderBy)

            ' Connection, command and adapter handling is the same as in GetDataSet, including the
            ' 15-second timeout and the named table fill.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTable As New clsDsNonTenderTransaction
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        GetDataSetSort = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " GetDataSetWhere (multiple)"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a typed dataset with records from the table where the WHERE condition is met.
    ''' </summary>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetDataSet( _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

        ' Builds one equality test per SqlParameter, named after the parameter minus its @, and
        ' joins the tests with AND. For example, @StoreID = 3 and @CashierID = 7 give "WHERE
        ' [StoreID] = @StoreID AND [CashierID] = @CashierID", so each parameter name has to match
        ' a column name.
        Try
            ' Prepare list of parameters:
            Dim lstParameterList As New List(Of String)
            For Each spAddPar As SqlParameter In aspParams
                ' The test is case-sensitive and runs before any SQL is built. The exception it
                ' throws is caught by the generic handler below, so the caller receives it
                ' wrapped, with this text after the GetDataSet prefix.
                If Not spAddPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " _
                     & "Parameter: " & spAddPar.ParameterName)
                Else
                    ' Trim strips @ from both ends, so "@StoreID" becomes the column "StoreID"
                    ' inside the brackets, while the right side keeps the full name so it binds to
                    ' this same SqlParameter.
                    lstParameterList.Add("[" & spAddPar.ParameterName.Trim(New Char() {"@"c}) _
                     & "] = " & spAddPar.ParameterName)
                End If
            Next

            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction]"

            ' An empty array adds nothing to the list, so the WHERE keyword is left out, because
            ' "WHERE" with no condition would not parse; the query then returns every row.
            If lstParameterList.Count > 0 Then
                ' The VB Join function puts " AND " between the entries, so every condition must
                ' hold; this overload has no way to express OR.
                strSql &= " WHERE " & Join(lstParameterList.ToArray(), " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' AddRange attaches the caller's SqlParameter objects themselves, and ADO.NET
                    ' lets a parameter belong to only one collection. Each call therefore needs
                    ' fresh SqlParameter instances, because instances already used by another
                    ' command raise an ArgumentException that arrives wrapped.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTable As New clsDsNonTenderTransaction
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        GetDataSet = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " GetDataSetWhereSort (multiple)"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a typed dataset with records from the table where the WHERE condition is met.
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' A string containing the name of the column to sort by, and optionally
    ''' the keyword DESC for a descending sort.
    ''' </param>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

        ' Combines the WHERE building of the ParamArray GetDataSet with the sorting of
        ' GetDataSetSort.
        Try
            ' Prepare list of parameters:
            Dim lstParameterList As New List(Of String)
            For Each spAddPar As SqlParameter In aspParams
                If Not spAddPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " _
                     & "Parameter: " & spAddPar.ParameterName)
                Else
                    lstParameterList.Add("[" & spAddPar.ParameterName.Trim(New Char() {"@"c}) _
                     & "] = " & spAddPar.ParameterName)
                End If
            Next

            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction]"

            If lstParameterList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParameterList.ToArray(), " AND ")
            End If

            ' The ORDER BY is appended after the optional WHERE, so the text is valid with or
            ' without conditions. For example, @StoreID with a sort that comes back as "Time"
            ' gives "... WHERE [StoreID] = @StoreID ORDER BY Time".
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The same one-collection rule applies here: the SqlParameter objects passed
                    ' in must not already belong to another command.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTable As New clsDsNonTenderTransaction
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        GetDataSetSort = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " GetDataSetWhereLike (multiple)"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a typed dataset with records from the table where the WHERE condition is met.
    ''' </summary>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetDataSetLike( _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

        ' Differs from the ParamArray GetDataSet only in the operator: a parameter whose Value is
        ' a String is compared with LIKE, and any other value with =.
        Try
            ' Prepare list of parameters:
            Dim lstParameterList As New List(Of String)
            For Each spAddPar As SqlParameter In aspParams
                If Not spAddPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " _
                     & "Parameter: " & spAddPar.ParameterName)
                Else
                    ' No wildcards are added here, so the caller puts % or _ into the value
                    ' itself. For example, @Comment = "Void%" gives "[Comment] LIKE @Comment" and
                    ' matches comments that start with Void. A Value of Nothing or DBNull is not a
                    ' String and so gets =.
                    If TypeOf (spAddPar.Value) Is String Then
                        lstParameterList.Add("[" & spAddPar.ParameterName.Trim(New Char() {"@"c}) _
                         & "] LIKE " & spAddPar.ParameterName)
                    Else
                        ' Numbers, dates and other non-string values land here, so @StoreID = 3
                        ' still yields "[StoreID] = @StoreID" even in this LIKE overload.
                        lstParameterList.Add("[" & spAddPar.ParameterName.Trim(New Char() {"@"c}) _
                         & "] = " & spAddPar.ParameterName)
                    End If
                End If
            Next

            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction]"

            If lstParameterList.Count > 0 Then
                ' Both kinds of test are joined with AND, for example "[Comment] LIKE @Comment AND
                ' [StoreID] = @StoreID".
                strSql &= " WHERE " & Join(lstParameterList.ToArray(), " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' As in the other ParamArray overloads, each call needs SqlParameter instances
                    ' that no other command holds.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTable As New clsDsNonTenderTransaction
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        GetDataSetLike = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " GetDataSetWhereLikeSort (multiple)"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a typed dataset with records from the table where the WHERE condition is met.
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' A string containing the name of the column to sort by, and optionally
    ''' the keyword DESC for a descending sort.
    ''' </param>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

        ' Applies the LIKE rule of GetDataSetLike and then the ORDER BY of GetDataSetSort; the
        ' caller still supplies any wildcards inside each string value.
        Try
            ' Prepare list of parameters:
            Dim lstParameterList As New List(Of String)
            For Each spAddPar As SqlParameter In aspParams
                If Not spAddPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " _
                     & "Parameter: " & spAddPar.ParameterName)
                Else
                    ' The operator depends on the .NET type of Value, not on the column type, so a
                    ' date or number passed as text is still matched with LIKE.
                    If TypeOf (spAddPar.Value) Is String Then
                        lstParameterList.Add("[" & spAddPar.ParameterName.Trim(New Char() {"@"c}) _
                         & "] LIKE " & spAddPar.ParameterName)
                    Else
                        lstParameterList.Add("[" & spAddPar.ParameterName.Trim(New Char() {"@"c}) _
                         & "] = " & spAddPar.ParameterName)
                    End If
                End If
            Next

            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction]"

            If lstParameterList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParameterList.ToArray(), " AND ")
            End If

            ' The ORDER BY comes last, after all WHERE tests, as SQL requires.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' Each call needs fresh SqlParameter instances, as in the other ParamArray
                    ' overloads.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTable As New clsDsNonTenderTransaction
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        GetDataSetLikeSort = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " GetDataSetWhere - Primary Key "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a typed dataset with records from the table
    ''' where the primary key matches the passed value.
    ''' </summary>
    ''' <param name="intID">Primary Key: Unique ID.</param>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetDataSet( _
     ByVal intID As Integer) As clsDsNonTenderTransaction

        ' Fetches rows whose ID equals intID through a fixed parameter, so, unlike the ParamArray
        ' overloads, no column name comes from the caller. GetDataSet(5) binds here because 5 is
        ' an Integer, not a SqlParameter. An unknown ID gives a dataset with an empty table, not
        ' Nothing.
        Try

            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction] " _
             & "WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as int.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTable As New clsDsNonTenderTransaction
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        GetDataSet = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try
    End Function
#End Region

#Region " GetDataSetSort where primary key "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a sorted typed dataset with records from the table 
    ''' where the primary key matches the passed value.
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' A string containing the name of the column to sort by, and optionally
    ''' the keyword DESC for a descending sort.
    ''' </param>
    ''' <param name="intID">Primary Key: Unique ID.</param>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal intID As Integer) As clsDsNonTenderTransaction

        ' Only @ID is sent as a parameter, while the sort string becomes part of the text. If ID
        ' values are unique, at most one row matches, and the ORDER BY has nothing to reorder.
        Try

            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction] " _
             & "WHERE [ID] = @ID " _
             & "ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The parameter is added after the command text is fixed; its name must stay
                    ' exactly @ID to match the WHERE clause above.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTable As New clsDsNonTenderTransaction
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        GetDataSetSort = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try
    End Function
#End Region

#Region " GetRecord where primary key "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a typed dataset with records from the table
    ''' where the primary key matches the passed value.
    ''' </summary>
    ''' <param name="intID">Primary Key: Unique ID.</param>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetRecord( _
     ByVal intID As Integer) As clsDsNonTenderTransaction

        ' Runs the same query as GetDataSet(intID) and likewise returns a whole typed dataset, not
        ' a row; only the prefix of the wrapped error message differs.
        Try

            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction] " _
             & "WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTable As New clsDsNonTenderTransaction
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        GetRecord = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The GetRecord prefix lets callers tell this path apart from the GetDataSet overloads
            ' by message text alone.
            Throw New ApplicationException("clsDbNonTenderTransaction.GetRecord: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try
    End Function
#End Region

#Region " GetRecord (multiple)"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a typed dataset with records from the table where the WHERE condition is met.
    ''' </summary>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetRecord( _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

        ' Same WHERE building as the ParamArray GetDataSet, returning every matching row in a new
        ' dataset; errors carry the GetRecord prefix.
        Try
            ' Prepare list of parameters:
            Dim lstParameterList As New List(Of String)
            For Each spAddPar As SqlParameter In aspParams
                If Not spAddPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " _
                     & "Parameter: " & spAddPar.ParameterName)
                Else
                    ' @BatchNumber yields "[BatchNumber] = @BatchNumber". A name with no matching
                    ' column passes this loop and fails only when the server compiles the query,
                    ' so it reaches the caller as a wrapped SqlException.
                    lstParameterList.Add("[" & spAddPar.ParameterName.Trim(New Char() {"@"c}) _
                     & "] = " & spAddPar.ParameterName)
                End If
            Next

            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction]"

            If lstParameterList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParameterList.ToArray(), " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The caller's SqlParameter objects join this command's collection, so they
                    ' cannot be reused in a later call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTable As New clsDsNonTenderTransaction
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        GetRecord = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetRecord: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " GetRecordLike (multiple)"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return a typed dataset with records from the table where the WHERE condition is met.
    ''' </summary>
    ''' <returns>A typed DataSet.</returns>
    ''' <remarks>Uses the Settings.RmsConnectionString connection string.</remarks>
    ''' --------------------------------------------------------------------------------

    Friend Shared Function GetRecordLike( _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

        ' String values use LIKE and all others use =, as in GetDataSetLike, with no sort; errors
        ' carry the GetRecord prefix.
        Try
            ' Prepare list of parameters:
            Dim lstParameterList As New List(Of String)
            For Each spAddPar As SqlParameter In aspParams
                If Not spAddPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " _
                     & "Parameter: " & spAddPar.ParameterName)
                Else
                    ' The wildcards must already be in the string value; without them the LIKE
                    ' test only matches the pattern text as given.
                    If TypeOf (spAddPar.Value) Is String Then
                        lstParameterList.Add("[" & spAddPar.ParameterName.Trim(New Char() {"@"c}) _
                         & "] LIKE " & spAddPar.ParameterName)
                    Else
                        lstParameterList.Add("[" & spAddPar.ParameterName.Trim(New Char() {"@"c}) _
                         & "] = " & spAddPar.ParameterName)
                    End If
                End If
            Next

            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction]"

            If lstParameterList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParameterList.ToArray(), " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The parameters are bound by name, so each one's name must match the
                    ' placeholder written into the WHERE text above.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTable As New clsDsNonTenderTransaction
                        sdaAdapter.Fill(dsTable, "NonTenderTransaction")
                        GetRecordLike = dsTable
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetRecord: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " GetDataRow (multiple)"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Return the first row of the table.
    ''' </summary>
    ''' <returns>A typed DataRow, or Nothing if the table is empty.</returns>
    ''' <remarks>Uses the passed connection.</remarks>
    ''' --------------------------------------------------------------------------------
    Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection) _
     As clsDbNonTenderTransaction.clsDrNonTenderTransaction


        ' Set first so that an empty result leaves Nothing as the return value.
        GetDataRow = Nothing
        ' Unlike every other function here, this one neither creates nor disposes a connection: it
        ' runs on the caller's scConnection, and the caller keeps ownership of its lifetime.
        Try

            ' There is no WHERE and no ORDER BY, so every row is read into memory, and the "first"
            ' row is whatever comes first in the order the server returns.
            Dim strSql As String _
             = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], " _
             & "[Comment], [DBTimeStamp], [ReasonCodeID] " _
             & "FROM [NonTenderTransaction]"

            ' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, and it
            ' leaves an already open connection open, so either state is accepted here.
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' The rows come from this typed table, and CType below converts one to
                    ' clsDbNonTenderTransaction.clsDrNonTenderTransaction; a row of another type
                    ' would raise InvalidCastException, which is wrapped like any other error.
                    Using dtTable As New clsDbNonTenderTransaction.clsDtNonTenderTransaction
                        sdaAdapter.Fill(dtTable)
                        ' With zero rows the result stays Nothing; with several rows only index 0
                        ' is returned, and the rest are read but discarded.
                        If dtTable.Rows.Count > 0 Then
                            GetDataRow = CType(dtTable.Rows(0), clsDbNonTenderTransaction.clsDrNonTenderTransaction)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Errors are wrapped with the GetDataRow prefix, and this includes the case where
            ' scConnection is Nothing, since Fill then has no connection to use.
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataRow: " _
             & "Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)

        End Try

        ' Returns the function variable, which holds either the first row or the Nothing set at
        ' the top.
        Return GetDataRow

    End Function

#End Region

#Region " CheckOrderBy "
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Make sure a sort expression only names columns of the table,
    ''' each optionally followed by ASC or DESC.
    ''' </summary>
    ''' <param name="strOrderBy">The sort expression.</param>
    ''' <returns>The unchanged sort expression.</returns>
    ''' --------------------------------------------------------------------------------

#If False Then
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        Dim astrColumns() As String = {"ID", "StoreID", "TransactionType", "BatchNumber", "Time", _
         "CashierID", "Comment", "DBTimeStamp", "ReasonCodeID"}

        For Each strPart As String In Split(strOrderBy, ",")
            Dim astrWords() As String = strPart.Split(New Char() {" "c, ControlChars.Tab}, _
             StringSplitOptions.RemoveEmptyEntries)
            If astrWords.Length < 1 OrElse astrWords.Length > 2 Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            Dim strColumn As String = astrWords(0).TrimStart("["c).TrimEnd("]"c)
            If Not astrColumns.Any(Function(s) String.Equals(s, strColumn, StringComparison.OrdinalIgnoreCase)) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            If astrWords.Length = 2 _
             AndAlso Not String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) _
             AndAlso Not String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next

        Return strOrderBy

    End Function
#End If
#End Region

End Class
