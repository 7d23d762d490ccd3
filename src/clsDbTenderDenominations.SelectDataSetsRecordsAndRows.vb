Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTenderDenominations

#Region " Generated Code "

#Region " DataSet Methods "

    ''' <summary>
    ''' Returns a strongly typed dataset of all records matching the
    ''' specified where and order by constraints with parameters.
    ''' </summary>
    ''' <example><code>
    ''' dsTender = clsDbTenderDenominations.GetDataSetSort("[ID]", _
    '''  New SqlParameter("@TenderID", 1))
    ''' </code></example>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderDenominations

        ' Stays Nothing only until Fill runs. Every failure below throws, so a returned dataset is
        ' never Nothing, though its table may hold zero rows.
        Dim dsDataSet As clsDsTenderDenominations = Nothing

        Try
            ' Generate WHERE expression.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations]"

            ' Each parameter name doubles as a column name, so names must match columns of
            ' TenderDenominations. "@TenderID" with value 1 becomes "[TenderID] = @TenderID". The
            ' same SqlParameter objects are later added to the command, so none may already belong
            ' to another command's parameter collection.
            For Each spParam As SqlParameter In aspParams
                ' This check runs inside the Try. A bad name therefore reaches the caller as the
                ' wrapped ApplicationException below, with this one as its inner exception.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips every leading and trailing '@', so "@@ID@" also yields "[ID]".
                ' Passing the same name twice repeats the condition and declares the parameter
                ' twice, which the server rejects.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Conditions are joined with AND only. With no parameters no WHERE is added and every
            ' row comes back, sorted.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' The sort text is spliced into the SQL rather than sent as a parameter, so it must
            ' pass this pattern check before it is appended. Nothing and an empty string both
            ' fail, so a sort is mandatory here.
            If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException( _
             "Invalid ORDER BY clause: " & strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            ' Create a connection to the database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                ' Open the database connection.
                scConnection.Open()

                ' Create the select command object with the WHERE parameters.
                Using scmSelect As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout to 15 seconds.
                    scmSelect.CommandTimeout = 15

                    ' Add the passed query parameters.
                    scmSelect.Parameters.AddRange(aspParams)

                    ' Create the create data adapter using the select command.
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                        ' Fill the strongly typed dataset with the data adapter.
                        dsDataSet = New clsDsTenderDenominations
                        ' The name maps the result onto the typed dataset's TenderDenominations
                        ' table. A different name would leave that table empty and add a separate
                        ' untyped one.
                        sdaDataAdapter.Fill(dsDataSet, "TenderDenominations")

                    End Using ' sdaDataAdapter

                End Using ' scmSelect

                ' Close the database connection.
                scConnection.Close()

            End Using ' scConnection

        Catch thrUnused As System.Threading.ThreadAbortException
            ' Caught before the general handler so a thread abort propagates as itself instead of
            ' being wrapped.
            Throw

        Catch excError As Exception
            ' Every other failure surfaces as ApplicationException, with the original kept as
            ' InnerException. This covers the name and sort checks above, timeouts and connection
            ' errors.
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataSet: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        ' Return the dataset.
        Return dsDataSet

    End Function ' GetDataSetSort

    ''' <summary>
    ''' Returns a strongly typed dataset of all records matching the
    ''' specified SQL WHERE constraint with parameters.
    ''' </summary>
    ''' <example><code>
    ''' dsTender = clsDbTenderDenominations.GetDataSetLike( _
    '''  New SqlParameter("@FirstName", "Bob")) 
    ''' </code></example>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderDenominations

        ' Same filtering contract as GetDataSetSort with parameters, but with no ORDER BY, so row
        ' order is whatever the server returns.
        Dim dsDataSet As clsDsTenderDenominations = Nothing

        Try
            ' Generate WHERE expression.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations]"

            ' With no parameters no WHERE is added and the whole table is returned.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a value typed as String switches to LIKE, where % and _ act as wildcards.
                ' "@Description" = "Note%" matches any description starting with "Note". A
                ' SqlString, a number or a value of Nothing is not a String and takes the equality
                ' branch.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Mixed example: "@TenderID" = 1 and "@Description" = "Note%" give "[TenderID] =
            ' @TenderID AND [Description] LIKE @Description".
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create a connection to the database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                ' Open the database connection.
                scConnection.Open()

                ' Create the select command object with the WHERE LIKE parameters.
                Using scmSelect As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout to 15 seconds.
                    scmSelect.CommandTimeout = 15

                    ' Add the passed query parameters.
                    scmSelect.Parameters.AddRange(aspParams)

                    ' Create the create data adapter using the select command.
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                        ' Fill the strongly typed dataset with the data adapter.
                        dsDataSet = New clsDsTenderDenominations
                        sdaDataAdapter.Fill(dsDataSet, "TenderDenominations")

                    End Using ' sdaDataAdapter

                End Using ' scmSelect

                ' Close the database connection.
                scConnection.Close()

            End Using ' scConnection

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataSet: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        ' Return the dataset.
        Return dsDataSet

    End Function ' GetDataSetLike

    ''' <summary>
    ''' Returns a strongly typed dataset of all records matching the
    ''' specified where and order by constraints with parameters.
    ''' </summary>
    ''' <example><code>
    ''' dsTender = clsDbTenderDenominations.GetDataSetLikeSort("[ID]", _
    '''  New SqlParameter("@FirstName", "Bob"))
    ''' </code></example>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderDenominations

        ' Combines the LIKE filter of GetDataSetLike with the checked ORDER BY of GetDataSetSort.
        Dim dsDataSet As clsDsTenderDenominations = Nothing

        Try
            ' Generate WHERE expression.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' A String without % or _ still goes through LIKE. To match a literal % or _, the
                ' caller has to escape it inside the value, e.g. "[%]".
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' The sort is checked after the WHERE text is built but before anything runs. A
            ' rejected sort never opens a connection.
            If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException( _
             "Invalid ORDER BY clause: " & strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            ' Create a connection to the database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                ' Open the database connection.
                scConnection.Open()

                ' Create the select command object with the WHERE LIKE parameters.
                Using scmSelect As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout to 15 seconds.
                    scmSelect.CommandTimeout = 15

                    ' Add the passed query parameters.
                    scmSelect.Parameters.AddRange(aspParams)

                    ' Create the create data adapter using the select command.
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                        ' Fill the strongly typed dataset with the data adapter.
                        dsDataSet = New clsDsTenderDenominations
                        sdaDataAdapter.Fill(dsDataSet, "TenderDenominations")

                    End Using ' sdaDataAdapter

                End Using ' scmSelect

                ' Close the database connection.
                scConnection.Close()

            End Using ' scConnection

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataSet: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        ' Return the dataset.
        Return dsDataSet

    End Function ' GetDataSetLikeSort

    ''' <summary>
    ''' Returns a strongly typed dataset for the specified table ID.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTenderDenominations

        ' Filters on [ID] only. An unknown ID gives a dataset with an empty table, not Nothing and
        ' not an exception.
        Dim dsDataSet As clsDsTenderDenominations = Nothing

        Try
            ' Create SQL select statement to query database.
            Const strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations] " & _
             "WHERE [ID] = @ID"

            ' Create a connection to the database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                ' Open the database connection.
                scConnection.Open()

                ' Create the select command object with the WHERE parameters.
                Using scmSelect As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout to 15 seconds.
                    scmSelect.CommandTimeout = 15

                    ' Add the query parameters.
                    scmSelect.Parameters.AddWithValue("@ID", intID)

                    ' Create the create data adapter using the select command.
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                        ' Fill the strongly typed dataset with the data adapter.
                        dsDataSet = New clsDsTenderDenominations
                        sdaDataAdapter.Fill(dsDataSet, "TenderDenominations")

                    End Using ' sdaDataAdapter

                End Using ' scmSelect

                ' Close the database connection.
                scConnection.Close()

            End Using ' scConnection

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataSet: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        ' Return the dataset.
        Return dsDataSet

    End Function ' GetDataSet

    ''' <summary>
    ''' Returns a strongly typed dataset for the specified table ID.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTenderDenominations

        Dim dsDataSet As clsDsTenderDenominations = Nothing

        Try
            ' Checked first, before the statement is built, because the sort text is concatenated
            ' straight into the SQL.
            If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException( _
             "Invalid ORDER BY clause: " & strOrderBy)

            ' Create SQL select statement to query database.
            Dim strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations] " & _
             "WHERE [ID] = @ID " & _
             "ORDER BY " & strOrderBy

            ' Create a connection to the database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                ' Open the database connection.
                scConnection.Open()

                ' Create the select command object with the WHERE parameters.
                Using scmSelect As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout to 15 seconds.
                    scmSelect.CommandTimeout = 15

                    ' Add the query parameters.
                    scmSelect.Parameters.AddWithValue("@ID", intID)

                    ' Create the create data adapter using the select command.
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                        ' Fill the strongly typed dataset with the data adapter.
                        dsDataSet = New clsDsTenderDenominations
                        sdaDataAdapter.Fill(dsDataSet, "TenderDenominations")

                    End Using ' sdaDataAdapter

                End Using ' scmSelect

                ' Close the database connection.
                scConnection.Close()

            End Using ' scConnection

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataSet: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        ' Return the dataset.
        Return dsDataSet

    End Function ' GetDataSetSort

    ''' <summary>
    ''' Returns a strongly typed dataset with a single record 
    ''' matching the specified ID.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTenderDenominations

        ' Runs the same query as GetDataSet(intID). Nothing here limits the result to one row; a
        ' single record depends on the data in [ID].
        Dim dsDataSet As clsDsTenderDenominations = Nothing

        Try
            ' Create SQL select statement to query database.
            Const strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations] " & _
             "WHERE [ID] = @ID"

            ' Create a connection to the database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                ' Open the database connection.
                scConnection.Open()

                ' Create the select command object with the WHERE parameters.
                Using scmSelect As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout to 15 seconds.
                    scmSelect.CommandTimeout = 15

                    ' Add the query parameters.
                    scmSelect.Parameters.AddWithValue("@ID", intID)

                    ' Create the create data adapter using the select command.
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                        ' Fill the strongly typed dataset with the data adapter.
                        dsDataSet = New clsDsTenderDenominations
                        sdaDataAdapter.Fill(dsDataSet, "TenderDenominations")

                    End Using ' sdaDataAdapter

                End Using ' scmSelect

                ' Close the database connection.
                scConnection.Close()

            End Using ' scConnection

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetRecord: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        ' Return the dataset.
        Return dsDataSet

    End Function ' GetRecord

    ''' <summary>
    ''' Returns a strongly typed dataset with a single record as 
    ''' specified by the WHERE constraint parameters. The parameter
    ''' names need to be prefixed with the @ symbol.
    ''' </summary>
    ''' <example> 
    ''' <code>
    ''' dsTender = clsDbTenderDenominations.GetRecord( _
    '''  New SqlParameter("@TenderID", 1), _
    '''  New SqlParameter("@Description", "Note"))
    ''' </code></example>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderDenominations

        ' Equality-only filter. Despite the name every matching row is returned: "@TenderID" = 1
        ' alone returns all denominations of that tender.
        Dim dsDataSet As clsDsTenderDenominations = Nothing

        Try
            ' Generate WHERE expression.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations]"

            ' A call with no parameters adds no WHERE and returns the whole table.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create a connection to the database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                ' Open the database connection.
                scConnection.Open()

                ' Create the select command object with the WHERE parameters.
                Using scmSelect As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout to 15 seconds.
                    scmSelect.CommandTimeout = 15

                    ' Add the passed query parameters.
                    scmSelect.Parameters.AddRange(aspParams)

                    ' Create the create data adapter using the select command.
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                        ' Fill the strongly typed dataset with the data adapter.
                        dsDataSet = New clsDsTenderDenominations
                        sdaDataAdapter.Fill(dsDataSet, "TenderDenominations")

                    End Using ' sdaDataAdapter

                End Using ' scmSelect

                ' Close the database connection.
                scConnection.Close()

            End Using ' scConnection

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetRecord: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        ' Return the dataset.
        Return dsDataSet

    End Function ' GetRecord

    ''' <summary>
    ''' Returns a strongly typed dataset with a single record as 
    ''' specified by the WHERE constraint parameters. The parameter
    ''' names need to be prefixed with the @ symbol.
    ''' </summary>
    ''' <example> 
    ''' <code>
    ''' dsTender = clsDbTenderDenominations.GetRecordLike( _
    '''  New SqlParameter("@TenderID", 1), _
    '''  New SqlParameter("@Description", "Note%"))
    ''' </code></example>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderDenominations

        ' Same as GetRecord with parameters, except String values match with LIKE. "@Description"
        ' = "Note%" can return several rows.
        Dim dsDataSet As clsDsTenderDenominations = Nothing

        Try
            ' Generate WHERE expression.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only String values use LIKE; every other value type, including Nothing, compares
                ' with =.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create a connection to the database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                ' Open the database connection.
                scConnection.Open()

                ' Create the select command object with the WHERE parameters.
                Using scmSelect As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout to 15 seconds.
                    scmSelect.CommandTimeout = 15

                    ' Add the passed query parameters.
                    scmSelect.Parameters.AddRange(aspParams)

                    ' Create the create data adapter using the select command.
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                        ' Fill the strongly typed dataset with the data adapter.
                        dsDataSet = New clsDsTenderDenominations
                        sdaDataAdapter.Fill(dsDataSet, "TenderDenominations")

                    End Using ' sdaDataAdapter

                End Using ' scmSelect

                ' Close the database connection.
                scConnection.Close()

            End Using ' scConnection

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetRecord: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        ' Return the dataset.
        Return dsDataSet

    End Function ' GetRecordLike

    ''' <summary>
    ''' Checks that an ORDER BY clause holds only column names, each with an
    ''' optional sort direction, separated by commas.
    ''' </summary>
    Private Shared Function IsSafeOrderByClause(ByVal strOrderBy As String) As Boolean
        ' Nothing is rejected here because Regex.IsMatch throws on a null input.
        If strOrderBy Is Nothing Then Return False
        ' A column is either a bracketed name with no brackets inside or a run of word characters.
        ' Further parts may follow after dots, then an optional ASC or DESC after whitespace.
        Const strColumn As String = "(\[[^\[\]]+\]|\w+)(\.(\[[^\[\]]+\]|\w+))*(\s+(ASC|DESC))?"
        ' Anchored at both ends, so the whole text must be such columns separated by commas. It
        ' accepts "[ID]", "TenderID DESC, [Value] asc" and "t.[Value]". It rejects "", "ID;",
        ' "LEN(ID)" and "ID DESC DESC". Digits are word characters, so "2 DESC" also passes, and
        ' SQL Server reads it as the second selected column.
        Return Regex.IsMatch(strOrderBy, "^\s*" & strColumn & "\s*(,\s*" & strColumn & "\s*)*$", RegexOptions.IgnoreCase)
    End Function ' IsSafeOrderByClause

#End Region ' DataSet Methods

#Region " DataRow Methods "

    ''' <summary>
    ''' Returns a strongly typed data row for all table records with the given 
    ''' database connection. This routine is useful for nested queries.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection) As clsDbTenderDenominations.clsDrTenderDenominations

        ' Runs on the caller's connection and never closes or disposes it. If it is closed, Fill
        ' opens it and closes it again; if it is open, it stays open.
        Dim drDataRow As clsDbTenderDenominations.clsDrTenderDenominations = Nothing

        Try
            ' Create SQL select statement to query database.
            Const strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations]"

            ' Create the select command object.
            Using scmSelect As New SqlCommand(strSQL, scConnection)

                ' Set the command timeout to 15 seconds.
                scmSelect.CommandTimeout = 15

                ' Create the create data adapter using the select command.
                Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                    ' Fill the strongly typed dataset with the data adapter.
                    Using dtDataTable As New clsDbTenderDenominations.clsDtTenderDenominations
                        ' Fill loads every row of the table even though only one is handed back.
                        sdaDataAdapter.Fill(dtDataTable)

                        ' Set the data row from the datatable.
                        If dtDataTable.Rows.Count > 0 Then drDataRow = DirectCast(dtDataTable.Rows(0), clsDbTenderDenominations.clsDrTenderDenominations)

                    End Using ' dtDataTable

                End Using ' sdaDataAdapter

            End Using ' scmSelect

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataRow: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        ' Nothing when the table is empty; otherwise the first row. Without ORDER BY, which row
        ' comes first is up to the server.
        Return drDataRow

    End Function ' GetDataRow

    ''' <summary>
    ''' Returns a strongly typed data row for all table records matching the
    ''' specified SQL WHERE constraint with parameters. This routine is 
    ''' useful for nested queries.
    ''' </summary>
    ''' <example><code>
    ''' drTender = clsDbTenderDenominations.GetDataRow(scConnection, _
    '''  New SqlParameter("@TenderID", 1)) 
    ''' </code></example>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDbTenderDenominations.clsDrTenderDenominations

        ' Same equality filter as GetRecord with parameters, but only the first match is returned
        ' and further matches are dropped.
        Dim drDataRow As clsDbTenderDenominations.clsDrTenderDenominations = Nothing

        Try
            ' Generate WHERE expression.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations]"

            ' With no parameters this reads the whole table and returns its first row, like
            ' GetDataRow(scConnection).
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' Create the select command object with the WHERE parameters.
            Using scmSelect As New SqlCommand(strSQL, scConnection)

                ' Set the command timeout to 15 seconds.
                scmSelect.CommandTimeout = 15

                ' Add the passed query parameters.
                scmSelect.Parameters.AddRange(aspParams)

                ' Create the create data adapter using the select command.
                Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                    ' Fill the strongly typed dataset with the data adapter.
                    Using dtDataTable As New clsDbTenderDenominations.clsDtTenderDenominations
                        sdaDataAdapter.Fill(dtDataTable)

                        ' Set the data row from the datatable.
                        If dtDataTable.Rows.Count > 0 Then drDataRow = DirectCast(dtDataTable.Rows(0), clsDbTenderDenominations.clsDrTenderDenominations)

                    End Using ' dtDataTable

                End Using ' sdaDataAdapter

            End Using ' scmSelect

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataRow: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        ' Nothing means no row matched. Errors never return Nothing; they throw.
        Return drDataRow

    End Function ' GetDataRow

    ''' <summary>
    ''' Returns a strongly typed data row for all table records matching the
    ''' specified SQL WHERE constraint with parameters. This routine is 
    ''' useful for nested queries.
    ''' </summary>
    ''' <example><code>
    ''' drTender = clsDbTenderDenominations.GetDataRowLike(scConnection, _
    '''  New SqlParameter("@Description", "Note%")) 
    ''' </code></example>
    Friend Shared Function GetDataRowLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDbTenderDenominations.clsDrTenderDenominations

        ' LIKE variant on the caller's connection. A pattern such as "Note%" that matches several
        ' rows still yields only one of them.
        Dim drDataRow As clsDbTenderDenominations.clsDrTenderDenominations = Nothing

        Try
            ' Generate WHERE expression.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same rule as GetDataSetLike: only String values use LIKE, all others use =.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' Create the select command object with the WHERE LIKE parameters.
            Using scmSelect As New SqlCommand(strSQL, scConnection)

                ' Set the command timeout to 15 seconds.
                scmSelect.CommandTimeout = 15

                ' Add the passed query parameters.
                scmSelect.Parameters.AddRange(aspParams)

                ' Create the create data adapter using the select command.
                Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                    ' Fill the strongly typed dataset with the data adapter.
                    Using dtDataTable As New clsDbTenderDenominations.clsDtTenderDenominations
                        sdaDataAdapter.Fill(dtDataTable)

                        ' Set the data row from the datatable.
                        If dtDataTable.Rows.Count > 0 Then drDataRow = DirectCast(dtDataTable.Rows(0), clsDbTenderDenominations.clsDrTenderDenominations)

                    End Using ' dtDataTable

                End Using ' sdaDataAdapter

            End Using ' scmSelect

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataRow: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        Return drDataRow

    End Function ' GetDataRowLike

    ''' <summary>
    ''' Returns a strongly typed data row the specified ID. This routine is 
    ''' useful for nested queries.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer) As clsDbTenderDenominations.clsDrTenderDenominations

        ' Single-ID lookup on the caller's open or closed connection. Returns Nothing when no row
        ' has that ID.
        Dim drDataRow As clsDbTenderDenominations.clsDrTenderDenominations = Nothing

        Try
            ' Create SQL select statement to query database.
            Const strSQL As String = _
             "SELECT [ID], " & _
             "[TenderID], " & _
             "[Description], " & _
             "[Value], " & _
             "[DBTimeStamp] " & _
             "FROM [TenderDenominations] " & _
             "WHERE [ID] = @ID"

            ' Create the select command object.
            Using scmSelect As New SqlCommand(strSQL, scConnection)

                ' Set the command timeout to 15 seconds.
                scmSelect.CommandTimeout = 15

                ' Add the query parameters.
                scmSelect.Parameters.AddWithValue("@ID", intID)

                ' Create the create data adapter using the select command.
                Using sdaDataAdapter As New SqlDataAdapter(scmSelect)

                    ' Fill the strongly typed dataset with the data adapter.
                    Using dtDataTable As New clsDbTenderDenominations.clsDtTenderDenominations
                        ' The connection state is left as the caller had it; Fill only opens and
                        ' closes it when it was closed.
                        sdaDataAdapter.Fill(dtDataTable)

                        ' Set the data row from the datatable.
                        If dtDataTable.Rows.Count > 0 Then drDataRow = DirectCast(dtDataTable.Rows(0), clsDbTenderDenominations.clsDrTenderDenominations)

                    End Using ' dtDataTable

                End Using ' sdaDataAdapter

            End Using ' scmSelect

        Catch thrUnused As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbTenderDenominations.GetDataRow: " & _
             "Error retrieving data from table ""TenderDenominations"": " & excError.Message, excError)
        End Try

        Return drDataRow

    End Function ' GetDataRow

#End Region ' DataRow Methods

#End Region ' Generated Code

End Class
