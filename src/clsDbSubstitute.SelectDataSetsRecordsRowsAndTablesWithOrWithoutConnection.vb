' Reads rows of the Substitute table (ID, ItemID, SubstituteItemID, DBTimeStamp) into a typed
' dataset, a typed data table or a single typed row. Methods with no SqlConnection argument open
' and dispose their own connection built from Settings.RmsConnectionString and return a
' clsDsSubstitute. Methods that take a SqlConnection run on the caller's connection and leave it
' undisposed. Rows are filtered by an integer ID or by SqlParameters whose names, with the '@'
' removed, are used as column names and joined with AND; the Like variants compare String values
' with LIKE. Any sort text is concatenated into the SQL only after CheckOrderBy accepts it, and
' every failure except a thread abort reaches the caller as an ApplicationException that wraps the
' original error.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSubstitute

	#Region " Table Methods "

#Region "GetDataSetLike"

    ''' <summary>
    ''' Uses the parameters specified to retrieve data from database table
    ''' </summary>
    ''' <example>
    ''' GetDataSetLike( _
    '''     New SqlParameter("@Param1", SqlString.Value), _
    '''     New SqlParameter("@Param2", SqlInt32.Value))
    ''' </example>
    Friend Shared Function GetDataSetLike( _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsSubstitute

        ' Name validation, SQL building and the fill all sit in one Try, so a bad parameter name
        ' and a server error both reach the caller as the same wrapped ApplicationException.
        Try

            'Build WHERE clause for Stored Function parameters

            Dim lstWhere As New List(Of String)
            ' Each parameter adds exactly one condition. With no parameters the list stays empty,
            ' no WHERE is added, and the whole table is returned.
            For Each spParam As SqlParameter In aspParams
                ' The '@' check must run before the column name is derived, because that name is
                ' the parameter name minus '@'. The ApplicationException thrown here is caught by
                ' the general Catch below and wrapped a second time.
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                ' LIKE is used only when the value's runtime type is System.String. SqlString,
                ' SqlInt32, DBNull, Nothing and every other value take the equality branch. No
                ' wildcards are added, so the caller must put any % or _ into the value itself.
                If TypeOf spParam.Value Is String Then
                    ' Trim strips every leading and trailing '@'. For example, '@ItemID' with the
                    ' value 'AB%' becomes [ItemID] LIKE @ItemID. The parameter name therefore has
                    ' to equal a Substitute column name, or the server rejects the query.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " _
                            & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
                            & spParam.ParameterName)
                End If
            Next

            ' The same four-column list is repeated in every method of this file, so a change to
            ' it must be made in each method.
            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute]"

            ' Conditions are joined with AND. For example, @ItemID = 5 and @SubstituteItemID = 7
            ' (both Integer) give WHERE [ItemID] = @ItemID AND [SubstituteItemID] =
            ' @SubstituteItemID.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & _
                    Join(lstWhere.ToArray, " AND ")

            ' This method owns the connection. The Using block disposes it, which closes it,
            ' whether the method leaves by Return or by an exception.
            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)

            Using (scConnection)

                scConnection.Open()

                Dim scCommand As New SqlCommand(strSql, scConnection)
                Using (scCommand)

                    ' The timeout is 15 seconds, half the SqlCommand default of 30. A slower query
                    ' fails with a timeout error that arrives wrapped in an ApplicationException.
                    scCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command. A
                    ' SqlParameter can belong to only one parameter collection at a time, so the
                    ' same instances cannot be added to another command while this one still holds
                    ' them.
                    scCommand.Parameters.AddRange(aspParams)

                    Dim sdaAdapter As New SqlDataAdapter(scCommand)
                    Using (sdaAdapter)

                        Dim dsDataSet As New clsDsSubstitute
                        ' The source table name "Substitute" decides which table in the dataset
                        ' receives the rows. Returning from inside the nested Using blocks
                        ' disposes the adapter, the command and the connection, in that order.
                        sdaAdapter.Fill(dsDataSet, "Substitute")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort is rethrown unchanged so that it is not disguised as a data-access
            ' error.
            Throw

        Catch ex As Exception

            ' The original exception is kept as InnerException, and its message is appended after
            ' the table name.
            Throw New ApplicationException( _
                    "clsDbSubstitute.GetDataSet: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetDataSetLikeSort"

    ''' <summary>
    ''' Uses the parameters, and sort field, specified to retrieve data from database table.
    ''' </summary>
    ''' <example>
    ''' GetDataSetLikeSort( _
    '''     "Fieldname asc", _
    '''     New SqlParameter("@Param1", SqlString.Value), _
    '''     New SqlParameter("@Param2", SqlInt32.Value))
    ''' </example>
    Friend Shared Function GetDataSetLikeSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsSubstitute

        ' This method builds its WHERE clause exactly as GetDataSetLike does and then adds a
        ' validated ORDER BY.
        Try

            'Build WHERE clause for Stored Function parameters

            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                ' String values get LIKE and all other values get '=', with the same rules as the
                ' unsorted Like method.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " _
                            & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
                            & spParam.ParameterName)
                End If
            Next

            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute]"

            If lstWhere.Count > 0 Then strSql &= " WHERE " & _
                    Join(lstWhere.ToArray, " AND ")

            ' ORDER BY is appended after the optional WHERE clause. For example, "SubstituteItemID
            ' DESC, ID" passes CheckOrderBy unchanged and is appended as typed. Invalid text
            ' throws here, before any connection is opened.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' The connection is opened only after the SQL has been fully built and the sort order
            ' validated, so a rejected sort never touches the server.
            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)

            Using (scConnection)

                scConnection.Open()

                Dim scCommand As New SqlCommand(strSql, scConnection)
                Using (scCommand)

                    scCommand.CommandTimeout = 15
                    ' The same parameter instances that produced the WHERE text are bound here, so
                    ' each name in the SQL has a matching value.
                    scCommand.Parameters.AddRange(aspParams)

                    Dim sdaAdapter As New SqlDataAdapter(scCommand)
                    Using (sdaAdapter)

                        Dim dsDataSet As New clsDsSubstitute
                        sdaAdapter.Fill(dsDataSet, "Substitute")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' A CheckOrderBy rejection lands here too. Its message then reads "...table
            ' "Substitute": Invalid sort order: <text>".
            Throw New ApplicationException( _
                    "clsDbSubstitute.GetDataSet: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetDataSet"

    ''' <summary>
    ''' Returns a typed dataset
    ''' </summary>
    Friend Shared Function GetDataSet( _
            ByVal intID As Integer) As clsDsSubstitute

        Try

            ' The query filters on [ID] only. Because the ID is bound as a parameter, any integer,
            ' including zero or negative values, is accepted and simply returns an empty table
            ' when nothing matches.
            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID]," _
                    & " [DBTimeStamp] FROM [Substitute] WHERE [ID] = @ID"

            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)

            Using (scConnection)

                scConnection.Open()

                Dim scCommand As New SqlCommand(strSql, scConnection)
                Using (scCommand)

                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Integer argument, so the
                    ' comparison with [ID] needs no conversion on the server.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Dim sdaAdapter As New SqlDataAdapter(scCommand)
                    Using (sdaAdapter)

                        Dim dsDataSet As New clsDsSubstitute
                        ' When no row has this ID, the dataset comes back with an empty Substitute
                        ' table, never Nothing.
                        sdaAdapter.Fill(dsDataSet, "Substitute")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbSubstitute.GetDataSet: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetDataSetSort"

    ''' <summary>
    ''' Returns the records matching the specified identifier in the typed dataset,
    ''' sorted by the specified fieldname.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal intID As Integer) As clsDsSubstitute

        Try

            ' CheckOrderBy runs while the SQL string is being initialised, inside the Try, so an
            ' invalid sort throws before the connection is created and is wrapped by the Catch
            ' below.
            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID]," _
                    & " [DBTimeStamp] FROM [Substitute] WHERE [ID] = @ID" _
                    & " ORDER BY " & CheckOrderBy(strOrderBy)

            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)

            Using (scConnection)

                scConnection.Open()

                Dim scCommand As New SqlCommand(strSql, scConnection)
                Using (scCommand)

                    scCommand.CommandTimeout = 15
                    ' The ID is the only bound parameter, and the ORDER BY text holds no
                    ' parameters.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Dim sdaAdapter As New SqlDataAdapter(scCommand)
                    Using (sdaAdapter)

                        Dim dsDataSet As New clsDsSubstitute
                        sdaAdapter.Fill(dsDataSet, "Substitute")
                        ' Every returned row has the same ID, so the sort only matters when the
                        ' filter matches more than one row.
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbSubstitute.GetDataSet: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetRecord"

    ''' <summary>
    ''' Returns a typed dataset holding the record whose primary key matches the
    ''' specified identifier.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal intID As Integer) As clsDsSubstitute

        Try

            ' The query text and the flow are the same as GetDataSet(intID), and the result is
            ' still a whole dataset, not a single row.
            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute] WHERE [ID] = @ID"

            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)

            Using (scConnection)

                scConnection.Open()

                Dim scCommand As New SqlCommand(strSql, scConnection)
                Using (scCommand)

                    scCommand.CommandTimeout = 15
                    ' The value is bound as @ID to match the name used in the WHERE clause above.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Dim sdaAdapter As New SqlDataAdapter(scCommand)
                    Using (sdaAdapter)

                        Dim dsDataSet As New clsDsSubstitute
                        sdaAdapter.Fill(dsDataSet, "Substitute")
                        ' With no match, the dataset's Substitute table is empty, and callers must
                        ' check its row count before reading a row.
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' The message prefix differs from the GetDataSet methods, so the wrapped error text
            ' shows which method failed.
            Throw New ApplicationException( _
                    "clsDbSubstitute.GetRecord: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetRecord overload"

    ''' <summary>
    ''' Uses the parameters specified to retrieve data from database table
    ''' </summary>
    ''' <example>
    ''' GetRecord( _
    '''     New SqlParameter("@Param1", SqlString.Value), _
    '''     New SqlParameter("@Param2", SqlInt32.Value))
    ''' </example>
    Friend Shared Function GetRecord( _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsSubstitute

        Try

            'Build WHERE clause for Stored Function parameters

            Dim lstWhere As New List(Of String)
            ' Unlike the Like variants, this overload builds every condition with '=', whatever
            ' the value's type.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                ' A String value such as 'AB%' is compared literally with '=', so the % is not
                ' treated as a wildcard here.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
                        & spParam.ParameterName)
            Next

            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute]"

            ' With no parameters this returns the entire table, the same as the Like variant
            ' called with no parameters.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & _
                    Join(lstWhere.ToArray, " AND ")

            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)

            Using (scConnection)

                scConnection.Open()

                Dim scCommand As New SqlCommand(strSql, scConnection)
                Using (scCommand)

                    scCommand.CommandTimeout = 15
                    ' Parameters are attached only after the SQL text is final. The parameter
                    ' names must equal the names in the text, which holds because both come from
                    ' the same objects.
                    scCommand.Parameters.AddRange(aspParams)

                    Dim sdaAdapter As New SqlDataAdapter(scCommand)
                    Using (sdaAdapter)

                        Dim dsDataSet As New clsDsSubstitute
                        sdaAdapter.Fill(dsDataSet, "Substitute")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbSubstitute.GetRecord: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetRecordLike"

    ''' <summary>
    ''' Uses the parameters specified to retrieve data from database table. String
    ''' values are matched with LIKE.
    ''' </summary>
    ''' <example>
    ''' GetRecordLike( _
    '''     New SqlParameter("@Param1", SqlString.Value), _
    '''     New SqlParameter("@Param2", SqlInt32.Value))
    ''' </example>
    Friend Shared Function GetRecordLike( _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsSubstitute

        Try

            'Build WHERE clause for Stored Function parameters

            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                ' LIKE is used only when the value's type is System.String, and every other type
                ' uses '='.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " _
                            & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
                            & spParam.ParameterName)
                End If
            Next

            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute]"

            If lstWhere.Count > 0 Then strSql &= " WHERE " & _
                    Join(lstWhere.ToArray, " AND ")

            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)

            Using (scConnection)

                scConnection.Open()

                Dim scCommand As New SqlCommand(strSql, scConnection)
                Using (scCommand)

                    scCommand.CommandTimeout = 15
                    ' As in the other parameter methods, these SqlParameter objects stay attached
                    ' to this command's collection.
                    scCommand.Parameters.AddRange(aspParams)

                    Dim sdaAdapter As New SqlDataAdapter(scCommand)
                    Using (sdaAdapter)

                        Dim dsDataSet As New clsDsSubstitute
                        sdaAdapter.Fill(dsDataSet, "Substitute")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbSubstitute.GetRecord: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetDataRow"

    ''' <summary>
    ''' Returns a strongly typed data row.
    ''' </summary>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection) _
            As clsDbSubstitute.clsDrSubstitute

        ' The result starts as Nothing, so a query with no rows returns Nothing instead of
        ' throwing.
        Dim drSubstitute As clsDbSubstitute.clsDrSubstitute = Nothing

        Try

            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute]"

            ' The caller's connection is used as passed and never disposed here. If it is closed,
            ' Fill opens it and closes it again; if it is already open, it stays open.
            Dim scCommand As New SqlCommand(strSql, scConnection)
            Using (scCommand)

                scCommand.CommandTimeout = 15

                Dim sdaAdapter As New SqlDataAdapter(scCommand)
                Using (sdaAdapter)

                    ' The temporary table is disposed when the Using ends, but the row returned
                    ' below still refers to it through its Table property.
                    Dim dtSubstitute As New clsDbSubstitute.clsDtSubstitute
                    Using (dtSubstitute)

                        sdaAdapter.Fill(dtSubstitute)
                        ' Only the first row is kept. The query has no WHERE and no ORDER BY, so
                        ' which row comes first is up to the server whenever the table holds more
                        ' than one row.
                        If dtSubstitute.Rows.Count > 0 Then _
                                drSubstitute = _
                                CType(dtSubstitute.Rows(0), clsDbSubstitute.clsDrSubstitute)

                    End Using

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbSubstitute.GetDataRow: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

        ' The Return sits after the Try, so the Nothing default reaches callers whenever the table
        ' is empty.
        Return drSubstitute

    End Function

#End Region

#Region "GetDataRow overload for parameters"

    ''' <summary>
    ''' Returns a strongly typed data row.
    ''' </summary>
    ''' <example>
    ''' Dim drSubstitute As clsDbSubstitute.clsDrSubstitute = clsDbSubstitute.GetDataRow _
    '''     (scConnection, _
    '''     New SqlParameter("@ID", intID)) 
    ''' </example>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDbSubstitute.clsDrSubstitute

        ' Nothing is returned when no row matches the parameters.
        Dim drSubstitute As clsDbSubstitute.clsDrSubstitute = Nothing

        Try

            'Build WHERE clause for Stored Function parameters

            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                ' All conditions use '=', even for String values, in the same way as the GetRecord
                ' parameter overload.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
                        & spParam.ParameterName)
            Next

            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute]"

            ' With no parameters this returns the first row of the whole table, which the server
            ' picks, not a particular record.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & _
                    Join(lstWhere.ToArray, " AND ")

            Dim scCommand As New SqlCommand(strSql, scConnection)
            Using (scCommand)

                scCommand.CommandTimeout = 15
                ' Parameters bind to the caller's connection. If that connection has a pending
                ' transaction, SqlCommand requires the command's Transaction to be set, and
                ' nothing here sets it.
                scCommand.Parameters.AddRange(aspParams)

                Dim sdaAdapter As New SqlDataAdapter(scCommand)
                Using (sdaAdapter)

                    Dim dtSubstitute As New clsDbSubstitute.clsDtSubstitute
                    Using (dtSubstitute)

                        sdaAdapter.Fill(dtSubstitute)
                        ' When several rows match, only the first is kept and the rest are
                        ' discarded without any error.
                        If dtSubstitute.Rows.Count > 0 Then _
                                drSubstitute = _
                                CType(dtSubstitute.Rows(0), clsDbSubstitute.clsDrSubstitute)

                    End Using

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbSubstitute.GetDataRow: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

        Return drSubstitute

    End Function

#End Region

#Region "GetDataRowLike overload for parameters"

    ''' <summary>
    ''' Returns a strongly typed data row. String values are matched with LIKE.
    ''' </summary>
    ''' <example>
    ''' Dim drSubstitute As clsDbSubstitute.clsDrSubstitute = clsDbSubstitute.GetDataRowLike _
    '''     (scConnection, _
    '''     New SqlParameter("@ID", intID)) 
    ''' </example>
    Friend Shared Function GetDataRowLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDbSubstitute.clsDrSubstitute

        ' The default of Nothing signals "no match" to the caller.
        Dim drSubstitute As clsDbSubstitute.clsDrSubstitute = Nothing

        Try

            'Build WHERE clause for Stored Function parameters

            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                ' String values are matched with LIKE and other values with '='. For example,
                ' @ItemID = "12%" becomes [ItemID] LIKE @ItemID.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " _
                            & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
                            & spParam.ParameterName)
                End If
            Next

            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute]"

            If lstWhere.Count > 0 Then strSql &= " WHERE " & _
                    Join(lstWhere.ToArray, " AND ")

            Dim scCommand As New SqlCommand(strSql, scConnection)
            Using (scCommand)

                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Dim sdaAdapter As New SqlDataAdapter(scCommand)
                Using (sdaAdapter)

                    Dim dtSubstitute As New clsDbSubstitute.clsDtSubstitute
                    Using (dtSubstitute)

                        sdaAdapter.Fill(dtSubstitute)
                        ' The first row matching the LIKE pattern is returned. With a broad
                        ' pattern such as '%', that is effectively any row in the table.
                        If dtSubstitute.Rows.Count > 0 Then _
                                drSubstitute = _
                                CType(dtSubstitute.Rows(0), clsDbSubstitute.clsDrSubstitute)

                    End Using

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbSubstitute.GetDataRow: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

        Return drSubstitute

    End Function

#End Region

#Region "GetDataRow overload for ID"

    ''' <summary>
    ''' Returns a strongly typed data row.
    ''' </summary>
    ''' <example>
    ''' Dim drSubstitute As clsDbSubstitute.clsDrSubstitute = clsDbSubstitute.GetDataRow _
    '''     (scConnection, intID) 
    ''' </example>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Integer) _
            As clsDbSubstitute.clsDrSubstitute

        ' Nothing is returned when no row has the given ID.
        Dim drSubstitute As clsDbSubstitute.clsDrSubstitute = Nothing

        Try

            ' The filter on [ID] is fixed, so this overload needs no parameter-name validation.
            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute] WHERE [ID] = @ID"

            Dim scCommand As New SqlCommand(strSql, scConnection)
            Using (scCommand)

                scCommand.CommandTimeout = 15
                ' The Integer is bound as an Int parameter named @ID to match the query text.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Dim sdaAdapter As New SqlDataAdapter(scCommand)
                Using (sdaAdapter)

                    Dim dtSubstitute As New clsDbSubstitute.clsDtSubstitute
                    Using (dtSubstitute)

                        sdaAdapter.Fill(dtSubstitute)
                        ' With a matching ID, the single row is cast to the typed row class, and
                        ' the cast relies on Fill having used the typed table.
                        If dtSubstitute.Rows.Count > 0 Then _
                                drSubstitute = _
                                CType(dtSubstitute.Rows(0), clsDbSubstitute.clsDrSubstitute)

                    End Using

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbSubstitute.GetDataRow: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

        ' The result is Nothing or the first matching row.
        Return drSubstitute

    End Function

#End Region

#Region "GetDataTable"

    ''' <summary>
    ''' Returns a strongly typed data table.
    ''' </summary>
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection) _
            As clsDbSubstitute.clsDtSubstitute

        ' The same Try/Catch pattern wraps failures coming from the caller's connection.
        Try

            ' There is no WHERE, so the entire Substitute table is loaded into memory.
            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute]"

            ' The command runs on the caller's connection. Fill opens and closes it only if it was
            ' closed.
            Dim scCommand As New SqlCommand(strSql, scConnection)
            Using (scCommand)

                scCommand.CommandTimeout = 15

                Dim sdaAdapter As New SqlDataAdapter(scCommand)
                Using (sdaAdapter)

                    ' The table is not placed in a Using block because it is the return value, and
                    ' the caller owns and disposes it.
                    Dim dtSubstitute As New clsDbSubstitute.clsDtSubstitute
                    sdaAdapter.Fill(dtSubstitute)
                    ' An empty table is returned when Substitute has no rows.
                    Return dtSubstitute

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                    "clsDbSubstitute.GetDataTable: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetDataTableSort"

    ''' <summary>
    ''' Returns a strongly typed data table, sorted as specified.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection) _
            As clsDbSubstitute.clsDtSubstitute

        Try

            ' The ORDER BY text is validated before the command is created, so a rejected sort
            ' never reaches the server.
            Dim strSql As String = "SELECT [ID], [ItemID], [SubstituteItemID], " _
                    & "[DBTimeStamp] FROM [Substitute] ORDER BY " _
                    & CheckOrderBy(strOrderBy)

            Dim scCommand As New SqlCommand(strSql, scConnection)
            Using (scCommand)

                scCommand.CommandTimeout = 15

                Dim sdaAdapter As New SqlDataAdapter(scCommand)
                Using (sdaAdapter)

                    ' The rows arrive in the order the ORDER BY clause gives.
                    Dim dtSubstitute As New clsDbSubstitute.clsDtSubstitute
                    sdaAdapter.Fill(dtSubstitute)
                    Return dtSubstitute

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' A CheckOrderBy failure is wrapped here, with its "Invalid sort order" text appended.
            Throw New ApplicationException( _
                    "clsDbSubstitute.GetDataTable: Error retrieving data from table " _
                    & """Substitute"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region "CheckOrderBy"

    ''' <summary>
    ''' Accepts only a list of this table's columns, each optionally followed by ASC or DESC.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        ' One item is an optional '[', one of the four column names, an optional ']', then an
        ' optional ASC or DESC, with spaces allowed around it. Items are separated by commas.
        Const strColumn As String = _
                "\s*\[?(ID|ItemID|SubstituteItemID|DBTimeStamp)\]?(\s+(ASC|DESC))?\s*"

        ' Appending "" turns Nothing into an empty string, which fails the match because at least
        ' one column is required. The match ignores case, so "itemid asc, [ID]" passes, while "ID;
        ' DELETE" and any name outside the four columns throw.
        If Not Regex.IsMatch(strOrderBy & "", _
                "^" & strColumn & "(," & strColumn & ")*$", _
                RegexOptions.IgnoreCase) Then _
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)

        ' The input is returned unchanged, so its own casing, brackets and spacing go into the SQL
        ' exactly as the caller wrote them.
        Return strOrderBy

    End Function

#End Region

    #End Region

End Class
