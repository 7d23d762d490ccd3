' Reads rows from the DropPayout table into the strongly typed table clsDtDropPayout, and returns
' either the first row or the whole filled table. Every method builds the same ten-column SELECT.
' It may then add a WHERE clause made from the caller's SqlParameter names, and an ORDER BY string
' that must first pass a pattern check. It then opens its own connection from
' modDeclarations.Settings.RmsConnectionString, runs the command with a 15 second timeout and
' fills the table through a SqlDataAdapter. Calls share no state, so they can be made in any
' order, and errors other than thread aborts reach the caller as an ApplicationException whose
' InnerException holds the original.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDropPayout

#Region " GetDataRow() "

    ''' <summary>
    ''' Returns a strongly typed Data Row for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataRow. Returns nothing if no data is returned.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow() As clsDrDropPayout
        ' Stays Nothing when the query returns no rows, which is how callers learn that nothing
        ' was found.
        Dim drReturn As clsDrDropPayout = Nothing

        Try
            ' With no WHERE or ORDER BY every row is read, and the server decides which row comes
            ' first, so the returned row is not predictable when the table holds more than one.
            Const cstrSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' Opened before the adapter runs; Fill leaves an already open connection open, and
                ' the surrounding Using closes it afterwards.
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(cstrSQL, cnSqlConnection)
                    ' The timeout is in seconds; a query running longer raises a SqlException,
                    ' which the outer Catch wraps like any other error.
                    cmSqlCommand.CommandTimeout = 15

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        ' clsDtDropPayout is created and disposed within this block; only its
                        ' first row is kept past it.
                        Using dtReturn As New clsDtDropPayout
                            ' Fill loads the whole result into the table even though only the
                            ' first row is kept.
                            adpSqlAdapter.Fill(dtReturn)

                            If dtReturn.Rows.Count > 0 Then
                                drReturn = dtReturn.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                ' The enclosing Using disposes the connection as well, so the connection is still
                ' closed when Fill throws and this line is skipped.
                cnSqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Rethrown as is, so a thread abort keeps its own type instead of being wrapped in the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' Callers see this message prefix plus the inner message; the SqlException or other
            ' original error stays in InnerException for detail.
            Throw New ApplicationException("clsDbDropPayout.GetDataRow: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function


#End Region

#Region " GetDataRow(aspParams()) "

    ''' <summary>
    ''' Returns a strongly typed Data Row for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataRow. Returns nothing if no data is returned.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrDropPayout
        ' Returns the first row whose columns equal the given parameter values, or Nothing when no
        ' row matches.
        Dim drReturn As clsDrDropPayout = Nothing

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            ' Each parameter name doubles as a column name. For example @StoreID with value 3 and
            ' @CashierID with value 7 produce WHERE [StoreID] = @StoreID AND [CashierID] =
            ' @CashierID. Called with no arguments the ParamArray is empty, so no WHERE is added
            ' and the query reads the whole table, as in GetDataRow().
            For Each pmParam In aspParams
                ' The check runs before anything is sent, so a name such as StoreID without '@'
                ' stops the call; that ApplicationException is itself caught below and wrapped
                ' again with the retrieval message.
                If pmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & pmParam.ParameterName)
                End If

                ' Trim removes '@' from both ends of the name, so @Amount becomes [Amount]. The
                ' rest of the name is placed in brackets as given, so it has to match a DropPayout
                ' column or the server rejects the query.
                lstWhere.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & pmParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(strSQL, cnSqlConnection)
                    cmSqlCommand.CommandTimeout = 15
                    ' The caller's own parameter objects are attached, so their names match the
                    ' placeholders written into the WHERE clause and their values travel
                    ' separately from the SQL text.
                    cmSqlCommand.Parameters.AddRange(aspParams)

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        Using dtReturn As New clsDtDropPayout
                            adpSqlAdapter.Fill(dtReturn)

                            If dtReturn.Rows.Count > 0 Then
                                ' When several rows match, the first one the server returns is
                                ' taken; there is no ORDER BY to decide which.
                                drReturn = dtReturn.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                cnSqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataRow: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function


#End Region

#Region " GetDataRowLike(aspParams()) "

    ''' <summary>
    ''' Returns a strongly typed Data Row for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataRow. Returns nothing if no data is returned.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrDropPayout
        Dim drReturn As clsDrDropPayout = Nothing

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            For Each pmParam In aspParams
                If pmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & pmParam.ParameterName)
                End If

                ' The choice rests on the runtime type of Value, not on SqlDbType. A String value
                ' is compared with LIKE; anything else, including Nothing or DBNull, is compared
                ' with =. For example @Comment = "Till%" gives [Comment] LIKE @Comment and matches
                ' comments beginning with Till, while @StoreID = 2 gives [StoreID] = @StoreID.
                If TypeOf (pmParam.Value) Is String Then
                    ' No wildcards are added here; the caller must put % or _ into the value
                    ' itself to get a pattern match.
                    lstWhere.Add("[" & pmParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     pmParam.ParameterName)
                Else
                    lstWhere.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & _
                     pmParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(strSQL, cnSqlConnection)
                    cmSqlCommand.CommandTimeout = 15
                    cmSqlCommand.Parameters.AddRange(aspParams)

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        Using dtReturn As New clsDtDropPayout
                            adpSqlAdapter.Fill(dtReturn)

                            If dtReturn.Rows.Count > 0 Then
                                drReturn = dtReturn.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                cnSqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message names GetDataRow, so errors from this method read the same as errors
            ' from the GetDataRow overloads.
            Throw New ApplicationException("clsDbDropPayout.GetDataRow: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function


#End Region

#Region " GetDataRow(intID) "

    ''' <summary>
    ''' Returns a strongly typed Data Row for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataRow. Returns nothing if no data is returned.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow( _
     ByVal intID As Int32) As clsDrDropPayout

        ' Looks rows up by ID only; Nothing comes back when no row has that ID, and if several
        ' did, the first one returned is used.
        Dim drReturn As clsDrDropPayout = Nothing

        Try
            Const cstrSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] WHERE " & _
             "[ID] = @ID"

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(cstrSQL, cnSqlConnection)
                    cmSqlCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as
                    ' an int.
                    cmSqlCommand.Parameters.AddWithValue("@ID", intID)

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        Using dtReturn As New clsDtDropPayout
                            adpSqlAdapter.Fill(dtReturn)

                            If dtReturn.Rows.Count > 0 Then
                                drReturn = dtReturn.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                cnSqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataRow: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function


#End Region

#Region " GetDataTable() "

    ''' <summary>
    ''' Returns a strongly typed Data Table for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataTable.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable() As clsDtDropPayout
        ' Assigned only just before Fill. Every path either assigns it or leaves through the Catch
        ' by throwing, so this method never returns Nothing.
        Dim dtReturn As clsDtDropPayout

        Try
            Const cstrSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(cstrSQL, cnSqlConnection)
                    cmSqlCommand.CommandTimeout = 15

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        ' The table is created outside any Using because it is the return value
                        ' and must outlive this method.
                        dtReturn = New clsDtDropPayout
                        ' An empty table, not Nothing, is returned when DropPayout has no rows.
                        adpSqlAdapter.Fill(dtReturn)
                    End Using
                End Using

                cnSqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function


#End Region

#Region " GetDataTableSort(strOrderBy) "

    ''' <summary>
    ''' Returns a strongly typed, sorted Data Table for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataTable.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(
     ByVal strOrderBy As String) As clsDtDropPayout
        Dim dtReturn As clsDtDropPayout

        Try
            ' An ORDER BY clause cannot be sent as a parameter, so the string is checked before it
            ' is concatenated. The pattern takes a comma-separated list of items. Each item is a
            ' name of letters, digits and underscores, or a bracketed name that may also hold
            ' spaces. Names may be dotted into parts and may end with ASC or DESC in any case. For
            ' example "[Time] DESC, Amount" passes, while "Amount; DELETE" fails on the semicolon.
            ' Nothing becomes an empty string, which fails because at least one name is required.
            If Not Regex.IsMatch(If(strOrderBy, String.Empty), "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' Thrown inside the Try, so the caller gets it wrapped in the retrieval error,
                ' whose message repeats this text after its prefix. Names that pass the pattern
                ' but are not DropPayout columns fail only at the server.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' The checked string goes in unchanged, so the caller's column order and directions
            ' are what the server sorts by.
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] " & _
             "ORDER BY " & strOrderBy

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(strSQL, cnSqlConnection)
                    cmSqlCommand.CommandTimeout = 15

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        dtReturn = New clsDtDropPayout
                        adpSqlAdapter.Fill(dtReturn)
                    End Using
                End Using

                cnSqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function


#End Region

#Region " GetDataTable(aspParams) "

    ''' <summary>
    ''' Returns a strongly typed Data Table for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataTable.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable( _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtDropPayout
        ' Returns all rows whose columns equal the parameter values. The WHERE clause is built
        ' exactly as in GetDataRow(aspParams), and an empty parameter list returns the whole
        ' table.
        Dim dtReturn As clsDtDropPayout

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            For Each pmParam In aspParams
                If pmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & pmParam.ParameterName)
                End If

                lstWhere.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & pmParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(strSQL, cnSqlConnection)
                    cmSqlCommand.CommandTimeout = 15
                    ' Without these parameters the placeholders in the WHERE clause would be
                    ' undeclared and the server would refuse the query.
                    cmSqlCommand.Parameters.AddRange(aspParams)

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        dtReturn = New clsDtDropPayout
                        adpSqlAdapter.Fill(dtReturn)
                    End Using
                End Using

                cnSqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        ' A filter that matches nothing gives an empty table rather than Nothing.
        Return dtReturn
    End Function


#End Region

#Region " GetDataTableSort(strOrderBy, aspParams) "

    ''' <summary>
    ''' Returns a strongly typed Data Table for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataTable.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtDropPayout
        ' Combines the equality filter of GetDataTable(aspParams) with the sort check of
        ' GetDataTableSort.
        Dim dtReturn As clsDtDropPayout

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            For Each pmParam In aspParams
                If pmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & pmParam.ParameterName)
                End If

                ' Parameter names are checked before the sort string, so a call with both a bad
                ' name and a bad sort reports the name.
                lstWhere.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & pmParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            If Not Regex.IsMatch(If(strOrderBy, String.Empty), "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' ORDER BY is appended after WHERE because SQL requires that order. For example
            ' @StoreID with "Time DESC" ends the text with WHERE [StoreID] = @StoreID ORDER BY
            ' Time DESC.
            strSQL &= " ORDER BY " & strOrderBy

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(strSQL, cnSqlConnection)
                    cmSqlCommand.CommandTimeout = 15
                    cmSqlCommand.Parameters.AddRange(aspParams)

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        dtReturn = New clsDtDropPayout
                        adpSqlAdapter.Fill(dtReturn)
                    End Using
                End Using

                cnSqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function


#End Region

#Region " GetDataTableLike(aspParams()) "

    ''' <summary>
    ''' Returns a strongly typed Data Table for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataTable.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLike( _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtDropPayout
        ' Returns every row matching the filter, with String values compared by LIKE and other
        ' values by =, as in GetDataRowLike.
        Dim dtReturn As clsDtDropPayout

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            For Each pmParam In aspParams
                If pmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & pmParam.ParameterName)
                End If

                ' Several string parameters become LIKE tests joined by AND, so a row must match
                ' every pattern. For example @Comment = "%void%" with @Recipient = "A%" keeps only
                ' rows meeting both.
                If TypeOf (pmParam.Value) Is String Then
                    lstWhere.Add("[" & pmParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     pmParam.ParameterName)
                Else
                    lstWhere.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & _
                     pmParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(strSQL, cnSqlConnection)
                    cmSqlCommand.CommandTimeout = 15
                    cmSqlCommand.Parameters.AddRange(aspParams)

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        dtReturn = New clsDtDropPayout
                        adpSqlAdapter.Fill(dtReturn)
                    End Using
                End Using

                cnSqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        ' An empty table comes back when nothing matches.
        Return dtReturn
    End Function


#End Region

#Region " GetDataTableLikeSort(strOrderBy, aspParams()) "

    ''' <summary>
    ''' Returns a strongly typed Data Table for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataTable.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtDropPayout
        ' Same LIKE and = filter as GetDataTableLike, followed by the checked ORDER BY of
        ' GetDataTableSort.
        Dim dtReturn As clsDtDropPayout

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            For Each pmParam In aspParams
                If pmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & pmParam.ParameterName)
                End If

                If TypeOf (pmParam.Value) Is String Then
                    lstWhere.Add("[" & pmParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     pmParam.ParameterName)
                Else
                    lstWhere.Add("[" & pmParam.ParameterName.Trim("@"c) & "] = " & _
                     pmParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The check runs after the WHERE text is built but before any connection is opened, so
            ' a rejected sort string never reaches the database.
            If Not Regex.IsMatch(If(strOrderBy, String.Empty), "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Written last so the sort follows the WHERE clause, for example WHERE [Comment] LIKE
            ' @Comment ORDER BY Amount DESC.
            strSQL &= " ORDER BY " & strOrderBy

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(strSQL, cnSqlConnection)
                    cmSqlCommand.CommandTimeout = 15
                    cmSqlCommand.Parameters.AddRange(aspParams)

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        dtReturn = New clsDtDropPayout
                        adpSqlAdapter.Fill(dtReturn)
                    End Using
                End Using

                cnSqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function


#End Region

#Region " GetDataTable(intID) "

    ''' <summary>
    ''' Returns a strongly typed Data Table for table: "DropPayout"
    ''' </summary>
    ''' <returns>Strongly typed DataTable.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable( _
     ByVal intID As Int32) As clsDtDropPayout
        ' Table form of the ID lookup: all rows with the given ID, or an empty table when there
        ' are none.
        Dim dtReturn As clsDtDropPayout

        Try
            Const cstrSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], " & _
             "[Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] WHERE " & _
             "[ID] = @ID"

            Using cnSqlConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSqlConnection.Open()

                Using cmSqlCommand = New SqlCommand(cstrSQL, cnSqlConnection)
                    cmSqlCommand.CommandTimeout = 15
                    ' Same typed @ID parameter as GetDataRow(intID), sent separately from the
                    ' constant SQL text.
                    cmSqlCommand.Parameters.AddWithValue("@ID", intID)

                    Using adpSqlAdapter As New SqlDataAdapter(cmSqlCommand)
                        dtReturn = New clsDtDropPayout
                        adpSqlAdapter.Fill(dtReturn)
                    End Using
                End Using

                cnSqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data" & _
             " from table ""DropPayout"": " & ex.Message, ex)
        End Try

        ' The filled table is returned undisposed, since only the adapter, command and connection
        ' were in Using blocks.
        Return dtReturn
    End Function


#End Region

End Class
