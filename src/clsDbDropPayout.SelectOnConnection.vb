' Reads rows of the DropPayout table through a SqlConnection supplied by the caller, and returns
' them as one clsDrDropPayout row, a clsDtDropPayout table or a clsDsDropPayout set. Every method
' follows the same path: build the SELECT text, create a SqlCommand with a 15-second timeout,
' attach any parameters, and let a SqlDataAdapter fill a new container. The command and adapter
' are disposed in nested Finally blocks, innermost first. Filtered variants turn each parameter
' name into a column condition, so a name such as "@StoreID" must match a real column. Sort
' variants check the ORDER BY text against a pattern before it reaches the server, and every
' failure is rethrown as an ApplicationException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbDropPayout

#Region " Methods "

    ''' <summary>
    ''' Returns the first row of the whole table with no filter, or Nothing when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) _
     As clsDrDropPayout
        ' All methods here select this same ten-column list, so the table class they fill receives
        ' the same shape each time.
        Const strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dt As clsDtDropPayout
        Dim drReturn As clsDrDropPayout = Nothing

        Try
            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                ' The timeout is in seconds. A query that runs past 15 seconds raises a
                ' SqlException, which the outer Catch wraps.
                sCommand.CommandTimeout = 15
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dt = New clsDtDropPayout
                    Try
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards. If the caller passed an open connection, Fill leaves it
                        ' open, so the caller keeps ownership of the connection either way.
                        sdaSQL.Fill(dt)
                        ' Only the first returned row is kept. With no ORDER BY, the server
                        ' decides which row comes first, so this overload suits a table expected
                        ' to hold one row.
                        If dt.Rows.Count > 0 Then drReturn = DirectCast(dt.Rows(0), clsDrDropPayout)
                    Finally
                        ' The table is disposed in a Finally, so this runs even when Fill throws.
                        If Not dt Is Nothing Then
                            ' The row reference returned below was taken before this Dispose runs.
                            DirectCast(dt, IDisposable).Dispose()
                        End If
                    End Try
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            ' A thread abort propagates unchanged instead of being wrapped like the other
            ' exceptions below.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended, so
            ' callers see the SQL error text behind the table name.
            Throw New ApplicationException("clsDbDropPayout.GetDataRow: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        ' drReturn stays Nothing when the query matched no rows. Callers must check for Nothing
        ' before using the result.
        Return drReturn

    End Function ' GetDataRow

    ''' <summary>
    ''' Returns the first row matching all the given parameters by equality. Each parameter name,
    ''' without its '@', must name a DropPayout column.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDrDropPayout
        Dim slistFields As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dt As clsDtDropPayout
        Dim drReturn As clsDrDropPayout = Nothing

        Try
            slistFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            ' The parameters both build the WHERE clause and are then attached to the command, so
            ' the text and the values always correspond one to one.
            For Each spParam In aspParams
                ' A name without a leading '@' is rejected before any SQL is built. The
                ' ApplicationException raised here is caught by the outer Catch and wrapped a
                ' second time.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' Trim removes '@' from both ends of the name to form the column name. For
                    ' example, a parameter "@CashierID" gives "[CashierID] = @CashierID".
                    slistFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' With no parameters the list is empty, no WHERE is added, and the query returns the
            ' whole table.
            If slistFields.Count > 0 Then
                ' Conditions are combined with AND, so every parameter must match. For example,
                ' "@StoreID" and "@BatchNumber" give " WHERE [StoreID] = @StoreID AND
                ' [BatchNumber] = @BatchNumber".
                strSQL &= " WHERE " & Join(slistFields.ToArray, " AND ")
            End If

            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are added to this command's collection as
                ' they are.
                sCommand.Parameters.AddRange(aspParams)
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dt = New clsDtDropPayout
                    Try
                        sdaSQL.Fill(dt)
                        If dt.Rows.Count > 0 Then drReturn = DirectCast(dt.Rows(0), clsDrDropPayout)
                    Finally
                        If Not dt Is Nothing Then
                            DirectCast(dt, IDisposable).Dispose()
                        End If
                    End Try
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataRow: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return drReturn

    End Function ' GetDataRow

    ''' <summary>
    ''' Same as the filtered GetDataRow, except that string-valued parameters are compared with
    ''' LIKE, so the caller supplies any wildcards inside the value.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDrDropPayout
        Dim slistFields As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dt As clsDtDropPayout
        Dim drReturn As clsDrDropPayout = Nothing

        Try
            slistFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' The choice depends on the runtime type of Value. A string such as "Sm%" for
                    ' "@Recipient" gives "[Recipient] LIKE @Recipient", while an Integer for
                    ' "@StoreID" still gives "[StoreID] = @StoreID".
                    If TypeOf spParam.Value Is String Then
                        slistFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        slistFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If slistFields.Count > 0 Then
                strSQL &= " WHERE " & Join(slistFields.ToArray, " AND ")
            End If

            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                sCommand.Parameters.AddRange(aspParams)
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dt = New clsDtDropPayout
                    Try
                        sdaSQL.Fill(dt)
                        If dt.Rows.Count > 0 Then drReturn = DirectCast(dt.Rows(0), clsDrDropPayout)
                    Finally
                        If Not dt Is Nothing Then
                            DirectCast(dt, IDisposable).Dispose()
                        End If
                    End Try
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataRow: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return drReturn

    End Function ' GetDataRowLike

    ''' <summary>
    ''' Looks up a row by its ID column. It returns Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) _
     As clsDrDropPayout
        ' The ID is sent as the @ID parameter, so this text never changes between calls.
        Const strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] WHERE [ID] = @ID"
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dt As clsDtDropPayout
        Dim drReturn As clsDrDropPayout = Nothing

        Try
            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                sCommand.Parameters.AddWithValue("@ID", intID)
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dt = New clsDtDropPayout
                    Try
                        sdaSQL.Fill(dt)
                        If dt.Rows.Count > 0 Then drReturn = DirectCast(dt.Rows(0), clsDrDropPayout)
                    Finally
                        If Not dt Is Nothing Then
                            DirectCast(dt, IDisposable).Dispose()
                        End If
                    End Try
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataRow: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return drReturn

    End Function ' GetDataRow

    ''' <summary>
    ''' Returns the whole table in a new clsDtDropPayout. An empty table gives a table with zero
    ''' rows, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) _
     As clsDtDropPayout
        Const strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dtReturn As clsDtDropPayout

        Try
            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dtReturn = New clsDtDropPayout
                    ' Unlike the row methods, the filled table is not disposed here because it is
                    ' the value returned. The caller owns it from this point on.
                    sdaSQL.Fill(dtReturn)
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function ' GetDataTable

    ''' <summary>
    ''' Returns the whole table ordered by strOrderBy. The sort text is joined into the SQL as
    ''' written, so it is checked against a pattern first.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) _
     As clsDtDropPayout
        ' The text is built before the check runs, but it is only sent to the server after the
        ' check passes.
        Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] ORDER BY " & strOrderBy
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dtReturn As clsDtDropPayout

        Try
            ' The pattern accepts one or more comma-separated column names, each either in
            ' brackets or made of word characters, and each optionally followed by ASC or DESC in
            ' any case. For example, "[Time] DESC, StoreID" passes, while "Amount + 1" and an
            ' empty string fail. If(strOrderBy, "") turns Nothing into an empty string, so a null
            ' sort also fails.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                ' This exception is raised inside the outer Try, so callers receive it wrapped in
                ' another ApplicationException.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dtReturn = New clsDtDropPayout
                    sdaSQL.Fill(dtReturn)
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function ' GetDataTableSort

    ''' <summary>
    ''' Returns every row matching all the given parameters by equality. With no parameters it
    ''' returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtDropPayout
        Dim slistFields As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dtReturn As clsDtDropPayout

        Try
            slistFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    slistFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If slistFields.Count > 0 Then
                strSQL &= " WHERE " & Join(slistFields.ToArray, " AND ")
            End If

            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                sCommand.Parameters.AddRange(aspParams)
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dtReturn = New clsDtDropPayout
                    ' The table is filled with every matching row and handed back undisposed for
                    ' the caller to own.
                    sdaSQL.Fill(dtReturn)
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function ' GetDataTable

    ''' <summary>
    ''' Combines the equality filter of the filtered GetDataTable with a checked ORDER BY clause.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtDropPayout
        Dim slistFields As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dtReturn As clsDtDropPayout

        Try
            slistFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    slistFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If slistFields.Count > 0 Then
                strSQL &= " WHERE " & Join(slistFields.ToArray, " AND ")
            End If
            ' The sort check runs after the WHERE clause is built but before ORDER BY is appended,
            ' so a bad sort text never reaches the command.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' ORDER BY must follow WHERE in the statement. For example, "@StoreID" with sort
            ' "[Time] DESC" gives "... FROM [DropPayout] WHERE [StoreID] = @StoreID ORDER BY
            ' [Time] DESC".
            strSQL &= " ORDER BY " & strOrderBy

            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                sCommand.Parameters.AddRange(aspParams)
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dtReturn = New clsDtDropPayout
                    sdaSQL.Fill(dtReturn)
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function ' GetDataTableSort

    ''' <summary>
    ''' Returns all matching rows, using LIKE for string-valued parameters and equality for every
    ''' other type.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtDropPayout
        Dim slistFields As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dtReturn As clsDtDropPayout

        Try
            slistFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' A parameter whose Value is not a string, for example a number or a date, is
                    ' matched with "=" even in this LIKE variant.
                    If TypeOf spParam.Value Is String Then
                        slistFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        slistFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If slistFields.Count > 0 Then
                strSQL &= " WHERE " & Join(slistFields.ToArray, " AND ")
            End If

            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                sCommand.Parameters.AddRange(aspParams)
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dtReturn = New clsDtDropPayout
                    sdaSQL.Fill(dtReturn)
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function ' GetDataTableLike

    ''' <summary>
    ''' Combines the LIKE and equality filter of GetDataTableLike with a checked ORDER BY clause
    ''' appended after the WHERE.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtDropPayout
        Dim slistFields As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dtReturn As clsDtDropPayout

        Try
            slistFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    If TypeOf spParam.Value Is String Then
                        slistFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        slistFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If slistFields.Count > 0 Then
                strSQL &= " WHERE " & Join(slistFields.ToArray, " AND ")
            End If
            ' The same sort pattern as the other sort methods. A failing text stops the call
            ' before any command is created.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strSQL &= " ORDER BY " & strOrderBy

            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                sCommand.Parameters.AddRange(aspParams)
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dtReturn = New clsDtDropPayout
                    sdaSQL.Fill(dtReturn)
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function ' GetDataTableLikeSort

    ''' <summary>
    ''' Returns a table holding the rows whose ID equals intID. It returns a zero-row table when
    ''' there is no match.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) _
     As clsDtDropPayout
        Const strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] WHERE [ID] = @ID"
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dtReturn As clsDtDropPayout

        Try
            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                ' The ID is bound as a parameter, just as in the ID overload of GetDataRow.
                sCommand.Parameters.AddWithValue("@ID", intID)
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dtReturn = New clsDtDropPayout
                    sdaSQL.Fill(dtReturn)
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function ' GetDataTable

    ''' <summary>
    ''' The ID lookup of the GetDataTable ID overload with an ORDER BY clause added after the WHERE
    ''' clause.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) _
     As clsDtDropPayout
        ' A Nothing strOrderBy is joined here as an empty string. The check below rejects it
        ' before this text is ever executed.
        Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout] WHERE [ID] = @ID ORDER BY " & strOrderBy
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dtReturn As clsDtDropPayout

        Try
            ' The check uses the same pattern as the other sort methods, so the same sort strings
            ' pass and fail here.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                sCommand.Parameters.AddWithValue("@ID", intID)
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dtReturn = New clsDtDropPayout
                    sdaSQL.Fill(dtReturn)
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataTable: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        Return dtReturn

    End Function ' GetDataTableSort

    ''' <summary>
    ''' Returns the whole table inside a new clsDsDropPayout instead of a stand-alone table.
    ''' </summary>
    Friend Shared Overloads Function GetDataSet(ByVal scConnection As SqlConnection) _
     As clsDsDropPayout
        Const strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [DBTimeStamp], [ReasonCodeID] FROM [DropPayout]"
        Dim sCommand As SqlCommand
        Dim sdaSQL As SqlDataAdapter
        Dim dsReturn As clsDsDropPayout

        Try
            sCommand = New SqlCommand(strSQL, scConnection)
            Try
                sCommand.CommandTimeout = 15
                sdaSQL = New SqlDataAdapter(sCommand)
                Try
                    dsReturn = New clsDsDropPayout
                    ' The rows go into the set's table named "DropPayout". Fill uses an existing
                    ' table with that name, or adds one if the set has none.
                    sdaSQL.Fill(dsReturn, "DropPayout")
                Finally
                    If Not sdaSQL Is Nothing Then
                        DirectCast(sdaSQL, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not sCommand Is Nothing Then
                    DirectCast(sCommand, IDisposable).Dispose()
                End If
            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.GetDataSet: Error retrieving data from table ""DropPayout"": " & ex.Message, ex)

        End Try

        ' The caller owns the returned set. The command and adapter have already been disposed by
        ' the Finally blocks above.
        Return dsReturn

    End Function ' GetDataSet


#End Region ' Methods

End Class ' clsDbDropPayout
