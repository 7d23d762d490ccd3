' Reads rows of the TaxEntry table through a caller-supplied SqlConnection and returns them as a
' single typed row, a typed table or a typed data set. Every method selects the same eight
' columns. Filters come from a fixed ID, from caller-built SqlParameters turned into equality or
' LIKE criteria, or from nothing at all. Sort variants append a caller's ORDER BY text, but only
' after it passes a column-list pattern. All of them fill through a SqlDataAdapter with a
' 15-second timeout, and they wrap any failure except ThreadAbortException in an
' ApplicationException that names the table.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTaxEntry

#Region " Data Access Methods "
#Region " GetDataRow "

    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDrTaxEntry

        ' Stays Nothing unless the query returns at least one row, so callers must test for
        ' Nothing rather than expect an exception when nothing matches.
        Dim drRecord As clsDrTaxEntry = Nothing

        Try

            Dim astrCriteria As New List(Of String)
            Dim strSQL As String =
             "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
             "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            ' Build WHERE clause from parameters
            For Each pParam As SqlParameter In aspParams
                ' This throw sits inside the Try, so the caller receives it wrapped a second time
                ' by the general catch below, with this message repeated inside the outer one.
                If Not pParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  pParam.ParameterName)
                ' Trim removes '@' from both ends of the name. For example, "@StoreID" with value
                ' 3 and "@TaxID" with value 7 give "[StoreID] = @StoreID AND [TaxID] = @TaxID".
                astrCriteria.Add( _
                 "[" & pParam.ParameterName.Trim("@"c) & "] = " & _
                 pParam.ParameterName)
            Next

            ' With no parameters there is no WHERE clause, so the whole table is read and its
            ' first row is returned.
            If astrCriteria.Count > 0 Then _
             strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")

            ' The command runs on the caller's connection, with no transaction set on it, and
            ' gives up after 15 seconds.
            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached to this command. ADO.NET
                ' rejects a parameter that is still held by another command's collection, so each
                ' call needs new instances.
                scmdSelect.Parameters.AddRange(aspParams)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Using dt As New clsDtTaxEntry
                        ' If the connection is closed, Fill opens it and closes it again
                        ' afterwards. An open connection is left open.
                        sdaSelect.Fill(dt)
                        ' The query has no ORDER BY, so when several rows match, the query does
                        ' not fix which one comes first.
                        If dt.Rows.Count > 0 Then _
                         drRecord = CType(dt.Rows(0), clsDrTaxEntry)
                    End Using
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            ' Rethrown as is, so a thread abort is not dressed up as a data error.
            Throw

        Catch e As Exception
            ' Keeps the original exception as InnerException and copies its message into the new
            ' one, so the SQL error text survives at both levels.
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataRow: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return drRecord

    End Function

    ''' <summary>
    ''' Works like the parameter form of GetDataRow, except that string-valued parameters are
    ''' matched with LIKE. Wildcards must already be in the value, because none are added here.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDrTaxEntry

        Dim drRecord As clsDrTaxEntry = Nothing

        Try

            Dim astrCriteria As New List(Of String)
            Dim strSQL As String =
             "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
             "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            ' Build WHERE clause from parameters
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  pParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. For example, "@TransactionNumber" = "A1%" becomes
                ' "[TransactionNumber] LIKE @TransactionNumber".
                If TypeOf pParam.Value Is String Then
                    astrCriteria.Add( _
                     "[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     pParam.ParameterName)
                Else
                    ' Numbers, dates and any other non-string values fall here. A Value of Nothing
                    ' or DBNull also lands here, so it is compared with = rather than LIKE.
                    astrCriteria.Add( _
                     "[" & pParam.ParameterName.Trim("@"c) & "] = " & _
                     pParam.ParameterName)
                End If
            Next

            If astrCriteria.Count > 0 Then _
             strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                scmdSelect.Parameters.AddRange(aspParams)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Using dt As New clsDtTaxEntry
                        sdaSelect.Fill(dt)
                        ' Only the first row is kept, and the query sets no ordering to decide
                        ' which row that is.
                        If dt.Rows.Count > 0 Then _
                         drRecord = CType(dt.Rows(0), clsDrTaxEntry)
                    End Using
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataRow: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return drRecord

    End Function

    ''' <summary>
    ''' Overload resolution picks this form for a single Integer argument, such as GetDataRow(conn,
    ''' 5), instead of the ParamArray form.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDrTaxEntry

        Dim drRecord As clsDrTaxEntry = Nothing

        Try

            Dim strSQL As String =
             "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
             "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry] " & _
             "WHERE [ID] = @ID"

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
                scmdSelect.Parameters.AddWithValue("@ID", intID)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Using dt As New clsDtTaxEntry
                        sdaSelect.Fill(dt)
                        ' Returns the first row whose [ID] equals intID, or Nothing when none
                        ' does.
                        If dt.Rows.Count > 0 Then _
                         drRecord = CType(dt.Rows(0), clsDrTaxEntry)
                    End Using
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataRow: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return drRecord

    End Function

#End Region
#Region " GetDataTable "

    ''' <summary>
    ''' Returns every TaxEntry row, unfiltered and unsorted, in a new typed table.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection _
    ) As clsDtTaxEntry

        ' Left unassigned until Fill succeeds. Any failure leaves by a throw, so an unfilled table
        ' is never returned.
        Dim dtRecords As clsDtTaxEntry
        Dim strSQL As String =
          "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
          "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

        Try

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    dtRecords = New clsDtTaxEntry
                    ' A table with no rows yields an empty table here, never Nothing.
                    sdaSelect.Fill(dtRecords)
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Returns every TaxEntry row, ordered by the caller's ORDER BY text.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection _
    ) As clsDtTaxEntry

        Dim dtRecords As clsDtTaxEntry
        ' The string is only built here. It is not run until the sort text passes the check below,
        ' and when strOrderBy is Nothing it simply ends in " ORDER BY ".
        Dim strSQL As String =
         "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
         "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]" & _
         " ORDER BY " & strOrderBy

        Try

            ' The sort text is pasted into the SQL as it stands, so it has to pass this pattern
            ' before any command is built. Only a comma-separated list of column names, plain or
            ' bracketed and optionally dotted, each optionally followed by ASC or DESC, passes,
            ' as in "[TaxID] DESC, [ID]". Nothing and an empty
            ' string both fail. The ArgumentException is thrown inside the Try, so callers receive
            ' it wrapped in the ApplicationException below.
            If Not Regex.IsMatch(If(strOrderBy, String.Empty), _
             "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?" & _
             "(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", _
             RegexOptions.IgnoreCase) Then _
             Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    dtRecords = New clsDtTaxEntry
                    sdaSelect.Fill(dtRecords)
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Returns all rows that match every parameter given, using equality only. With no parameters,
    ''' it returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtTaxEntry

        Dim dtRecords As clsDtTaxEntry

        Try

            Dim astrCriteria As New List(Of String)
            Dim strSQL As String =
             "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
             "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            ' Build WHERE clause from parameters
            For Each pParam As SqlParameter In aspParams
                ' Like the other parameter forms, this exception is caught by the general catch
                ' and wrapped again.
                If Not pParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  pParam.ParameterName)

                ' Criteria are joined with AND. For example, "@StoreID" = 3 and
                ' "@TransactionNumber" = 12 give "[StoreID] = @StoreID AND [TransactionNumber] =
                ' @TransactionNumber".
                astrCriteria.Add( _
                 "[" & pParam.ParameterName.Trim("@"c) & "] = " & _
                 pParam.ParameterName)
            Next

            If astrCriteria.Count > 0 Then _
             strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                ' The same parameter objects supply both the column names above and the values
                ' here, so each name must match a TaxEntry column.
                scmdSelect.Parameters.AddRange(aspParams)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    dtRecords = New clsDtTaxEntry
                    sdaSelect.Fill(dtRecords)
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Equality filter plus caller-chosen ordering. The WHERE clause is built first, then the sort
    ''' text is checked, then ORDER BY is appended, so the clauses come out in valid SQL order.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtTaxEntry

        Dim dtRecords As clsDtTaxEntry

        Try

            Dim astrCriteria As New List(Of String)
            Dim strSQL As String =
             "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
             "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            ' Build WHERE clause from parameters
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  pParam.ParameterName)

                astrCriteria.Add( _
                 "[" & pParam.ParameterName.Trim("@"c) & "] = " & _
                 pParam.ParameterName)
            Next

            If astrCriteria.Count > 0 Then _
             strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")

            ' The same whitelist pattern as the unfiltered GetDataTableSort. It throws before any
            ' command exists, so an unchecked ORDER BY is never sent.
            If Not Regex.IsMatch(If(strOrderBy, String.Empty), "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then _
             Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")

            ' For example, "@TaxID" with "[ID] DESC" gives "... WHERE [TaxID] = @TaxID ORDER BY
            ' [ID] DESC".
            strSQL &= " ORDER BY " & strOrderBy

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                scmdSelect.Parameters.AddRange(aspParams)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    dtRecords = New clsDtTaxEntry
                    sdaSelect.Fill(dtRecords)
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Returns all matching rows, using LIKE for string-valued parameters and = for all others.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtTaxEntry

        Dim dtRecords As clsDtTaxEntry

        Try

            Dim astrCriteria As New List(Of String)
            Dim strSQL As String =
             "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
             "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            ' Build WHERE clause from parameters
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  pParam.ParameterName)
                ' For example, "@TransactionNumber" = "10%" with "@StoreID" = 2 gives
                ' "[TransactionNumber] LIKE @TransactionNumber AND [StoreID] = @StoreID".
                If TypeOf pParam.Value Is String Then
                    astrCriteria.Add( _
                     "[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     pParam.ParameterName)
                Else
                    astrCriteria.Add( _
                     "[" & pParam.ParameterName.Trim("@"c) & "] = " & _
                     pParam.ParameterName)
                End If
            Next

            If astrCriteria.Count > 0 Then _
             strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                scmdSelect.Parameters.AddRange(aspParams)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    dtRecords = New clsDtTaxEntry
                    sdaSelect.Fill(dtRecords)
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' LIKE-style filter plus a checked ORDER BY, combining GetDataTableLike and the filtered
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtTaxEntry

        Dim dtRecords As clsDtTaxEntry

        Try

            Dim astrCriteria As New List(Of String)
            Dim strSQL As String =
             "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
             "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            ' Build WHERE clause from parameters
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  pParam.ParameterName)

                ' The runtime type of Value picks LIKE or =, just as in GetDataTableLike.
                If TypeOf pParam.Value Is String Then
                    astrCriteria.Add( _
                     "[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     pParam.ParameterName)
                Else
                    astrCriteria.Add( _
                     "[" & pParam.ParameterName.Trim("@"c) & "] = " & _
                     pParam.ParameterName)
                End If
            Next

            If astrCriteria.Count > 0 Then _
             strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")

            ' Checked only after the WHERE criteria are built, so a parameter name without '@' is
            ' reported before a bad sort text.
            If Not Regex.IsMatch(If(strOrderBy, String.Empty), "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then _
             Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")

            ' Appended after any WHERE clause. With no parameters, the result is just the full
            ' table in the requested order.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                scmdSelect.Parameters.AddRange(aspParams)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    dtRecords = New clsDtTaxEntry
                    sdaSelect.Fill(dtRecords)
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' Table form of the ID lookup. It returns every row whose [ID] equals intID, which may be
    ''' none, and never returns Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDtTaxEntry

        Dim dtRecords As clsDtTaxEntry
        Dim strSQL As String =
          "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
          "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry] " & _
          "WHERE [ID] = @ID"

        Try

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                scmdSelect.Parameters.AddWithValue("@ID", intID)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    dtRecords = New clsDtTaxEntry
                    sdaSelect.Fill(dtRecords)
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return dtRecords

    End Function

    ''' <summary>
    ''' ID lookup with ordering. The ORDER BY is built into the string before it is checked, but
    ''' nothing runs until the pattern check passes.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDtTaxEntry

        Dim dtRecords As clsDtTaxEntry
        Dim strSQL As String =
         "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
         "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry] " & _
         "WHERE [ID] = @ID" & _
         " ORDER BY " & strOrderBy

        Try

            ' Rejects Nothing, empty text and anything other than a comma-separated column list
            ' with optional ASC or DESC, before the command is created.
            If Not Regex.IsMatch(If(strOrderBy, String.Empty), "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then _
             Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                scmdSelect.Parameters.AddWithValue("@ID", intID)
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    dtRecords = New clsDtTaxEntry
                    sdaSelect.Fill(dtRecords)
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return dtRecords

    End Function

#End Region
#Region " GetDataSet "

    ''' <summary>
    ''' Returns every TaxEntry row inside a new typed data set rather than as a bare table.
    ''' </summary>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection _
    ) As clsDsTaxEntry

        Dim dsRecords As clsDsTaxEntry
        Dim strSQL As String =
          "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
          "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

        Try

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    dsRecords = New clsDsTaxEntry
                    ' Passing "TaxEntry" as the source table name makes Fill load the data set's
                    ' table of that name. Fill creates that table if the data set does not already
                    ' have it.
                    sdaSelect.Fill(dsRecords, "TaxEntry")
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataSet: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return dsRecords

    End Function

    ''' <summary>
    ''' Data set form of GetDataTableSort. It returns all rows in the checked order.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection _
    ) As clsDsTaxEntry

        Dim dsRecords As clsDsTaxEntry
        Dim strSQL As String =
         "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
         "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]" & _
         " ORDER BY " & strOrderBy

        Try

            ' A failed match throws ArgumentException inside the Try, so callers see it as the
            ' InnerException of the ApplicationException below.
            If Not Regex.IsMatch(If(strOrderBy, String.Empty), "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then _
             Throw New ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")

            Using scmdSelect As New SqlCommand(strSQL, scConnection)
                scmdSelect.CommandTimeout = 15
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    dsRecords = New clsDsTaxEntry
                    ' Rows arrive in the ORDER BY sequence and are loaded into the data set's
                    ' "TaxEntry" table.
                    sdaSelect.Fill(dsRecords, "TaxEntry")
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch e As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataSet: Error retrieving data from table """ & _
             "TaxEntry" & """: " & e.Message, e)
        End Try

        Return dsRecords

    End Function

#End Region
#End Region

End Class
