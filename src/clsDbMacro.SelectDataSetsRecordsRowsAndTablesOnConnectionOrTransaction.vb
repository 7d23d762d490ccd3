Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMacro

    '''<summary>
    '''Retrieve data from table Macro by Primary Key, sorted as specified
    '''</summary>
    '''<param name="strOrderBy">ORDER BY clause for the result</param>
    '''<param name = "scConnection">A connection to pass to the SqlCommand object</param>
    ''' <param name="intID">Field 'ID' value for record to select</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer) As clsDsMacro

        ' strOrderBy is pasted into the statement as text, not bound as a parameter. It must be a
        ' valid ORDER BY list of Macro columns, such as "[Caption], [ID] DESC". An empty string
        ' leaves a bare ORDER BY and the query fails.
        Try

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro] " & _
            "WHERE [ID] = @ID " & _
            "ORDER BY " & strOrderBy

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection)

                ' The timeout is in seconds. A query running past 15 seconds raises a
                ' SqlException, which reaches the caller wrapped in ApplicationException.
                scCommand.CommandTimeout = 15

                ' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Create a SqlDataAdapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Fill loads into the data set's table named "Macro", adding one if no table
                    ' of that name exists. The returned data set belongs to the caller. The
                    ' command and adapter are still disposed as the Using blocks exit.
                    Dim dsDataSet As New clsDsMacro

                    ' Load data into table
                    sdaAdapter.Fill(dsDataSet, "Macro")

                    Return dsDataSet

                End Using ' sdaAdapter : disposed

            End Using ' scCommand : disposed

        Catch ex As System.Threading.ThreadAbortException

            ' ThreadAbortException is rethrown as is so it does not get wrapped. This Catch must
            ' stay ahead of the general one, which would otherwise take it first.
            Throw

        Catch ex As Exception

            ' The original exception is kept as InnerException so its type and stack survive the
            ' wrap.
            Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    '''<summary>
    '''Retrieve data from table Macro by Primary Key
    '''</summary>
    '''<param name = "scConnection">A connection to pass to the SqlCommand object</param>
    ''' <param name="intID">Field 'ID' value for record to select</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) As clsDsMacro

        ' This overload passes no transaction to the command, so scConnection must not have an
        ' open local transaction or the query fails. Fill opens a closed connection and closes it
        ' again, and leaves an open one open.
        Try

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro] " & _
            "WHERE [ID] = @ID"

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Create a SqlDataAdapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsMacro

                    ' Load data into table
                    sdaAdapter.Fill(dsDataSet, "Macro")

                    Return dsDataSet

                End Using ' sdaAdapter : disposed

            End Using ' scCommand : disposed

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetRecord: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    '''<summary>
    ''' Retrieve data from table Macro for fields as specified
    '''</summary>
    ''' <param name="scConnection">A connection to pass to the SqlCommand object</param>
    ''' <param name="aspParams">Field(s) to be used to select data</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsMacro

        Try

            ' Build list of parameters
            Dim lstParamList As New List(Of String)

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro]"

            ' Preapre parameters
            For Each spParam As SqlParameter In aspParams

                ' The parameter name does double duty: trimmed it becomes the column, untrimmed it
                ' is the placeholder, so "@RegisterID" yields "[RegisterID] = @RegisterID". A name
                ' without '@' is rejected here. The throw lands in the Catch below and reaches the
                ' caller wrapped in a second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Trim strips '@' from both ends of the name, so each parameter must be named
                ' exactly after a Macro column.
                lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' Add parameters to SQL statement
            If lstParamList.Count > 0 Then

                ' Conditions are joined with AND, so a row must match every parameter. With no
                ' parameters there is no WHERE and every row in Macro is returned.
                strSql += " WHERE " & Join(lstParamList.ToArray, " AND ")

            End If

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection)

                scCommand.CommandTimeout = 15

                ' An SqlParameter can belong to only one parameter collection at a time, so pass
                ' new parameter objects on every call rather than ones already given to an earlier
                ' command.
                scCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsMacro

                    ' Load data into table
                    sdaAdapter.Fill(dsDataSet, "Macro")

                    Return dsDataSet

                End Using ' sdaAdapter : disposed

            End Using ' scCommand : disposed

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetRecord: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    '''<summary>
    ''' Retrieve data from table Macro for fields as specified
    ''' Strings and GUID's will are checked as 'LIKE' (MS SQL Wildcards supported)
    ''' Using this method will prevent an index from being used
    '''</summary>
    ''' <param name="scConnection">A connection to pass to the SqlCommand object</param>
    ''' <param name="aspParams">Field(s) to be used to select data</param>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsMacro

        Try

            ' Build list of parameters
            Dim lstParamList As New List(Of String)

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro]"

            ' Preapre parameters
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Only values whose runtime type is String get LIKE, so % and _ in them act as
                ' wildcards: Caption "Sale%" matches "Sale" and "Sales Tax". To match a literal %
                ' or _, bracket it, as in "10[%]".
                If TypeOf (spParam.Value) Is String Then

                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else

                    ' Every non-string value, numbers included, is compared with = and needs an
                    ' exact match.
                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            ' Add parameters to SQL statement
            If lstParamList.Count > 0 Then

                ' For example, @RegisterID = 3 and @Caption = "Sale%" give "WHERE [RegisterID] =
                ' @RegisterID AND [Caption] LIKE @Caption".
                strSql += " WHERE " & Join(lstParamList.ToArray, " AND ")

            End If

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsMacro

                    ' Load data into table
                    sdaAdapter.Fill(dsDataSet, "Macro")

                    Return dsDataSet

                End Using ' sdaAdapter : disposed

            End Using ' scCommand : disposed

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetRecord: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    '''<summary>
    ''' Retrieve data from table Macro
    ''' If more than one record is returned only the first record will be loaded into the Datarow
    '''</summary>
    '''<param name = "scConnection">A connection to pass to the SqlCommand object</param>
    '''<returns>clsDrMacro</returns>
    '''<remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction) As clsDrMacro

        ' This is declared outside the Try so it can be returned after the Using blocks. It stays
        ' Nothing when no row comes back, so callers must check for Nothing.
        Dim drDataRow As clsDrMacro = Nothing

        ' The command joins stTransaction. That must be Nothing or a transaction on scConnection,
        ' and it must be given whenever scConnection has an open local transaction.
        Try

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro]"

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scCommand.CommandTimeout = 15

                ' Create a SqlDataAdapter and DataTable
                Using sdaAdapter As New SqlDataAdapter(scCommand), _
                    dtDataTable As New clsDtMacro

                    ' Load data into datatable
                    sdaAdapter.Fill(dtDataTable)

                    ' Load data into DataRow
                    If dtDataTable.Rows.Count > 0 Then

                        ' The query has no ORDER BY, so when the table holds several rows, which
                        ' one comes first is up to SQL Server and may differ between calls.
                        drDataRow = dtDataTable.Rows(0)

                    End If

                End Using ' sdaAdapter, dtDataTable : disposed

            End Using ' scCommand : disposed

            Return drDataRow

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieve data from table Macro for fields as specified
    ''' If more than one record is returned only the first record will be loaded into the Datarow
    ''' </summary>
    ''' <param name="scConnection">A connection to pass to the SqlCommand object</param>
    ''' <param name="aspParams">Field(s) to be used to select data</param>
    ''' <returns>clsDrMacro</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction, _
                                       ByVal ParamArray aspParams() As SqlParameter) As clsDrMacro

        Dim drDataRow As clsDrMacro = Nothing

        Try

            ' Build list of parameters
            Dim lstParamList As New List(Of String)

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro]"

            ' Preapre parameters
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The same name rule as GetRecord applies: the trimmed name is the column, the
                ' full name is the placeholder.
                lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' Add parameters to SQL statement
            If lstParamList.Count > 0 Then

                strSql += " WHERE " & Join(lstParamList.ToArray, " AND ")

            End If

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter and DataTable
                Using sdaAdapter As New SqlDataAdapter(scCommand), _
                    dtDataTable As New clsDtMacro

                    ' Load data into datatable
                    sdaAdapter.Fill(dtDataTable)

                    ' Load data into DataRow
                    If dtDataTable.Rows.Count > 0 Then

                        ' With several matches only the first is kept, and without ORDER BY that
                        ' row is not fixed.
                        drDataRow = dtDataTable.Rows(0)

                    End If

                End Using ' sdaAdapter, dtDataTable : disposed

            End Using ' scCommand : disposed

            Return drDataRow

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieve data from table Macro for fields as specified
    ''' If more than one record is returned only the first record will be loaded into the Datarow
    ''' Strings and GUID's will are checked as 'LIKE' (MS SQL Wildcards supported)
    ''' Using this method will prevent an index from being used
    ''' </summary>
    ''' <param name="scConnection">A connection to pass to the SqlCommand object</param>
    ''' <param name="aspParams">Field(s) to be used to select data</param>
    ''' <returns>clsDrMacro</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction, _
                                       ByVal ParamArray aspParams() As SqlParameter) As clsDrMacro

        Dim drDataRow As clsDrMacro = Nothing

        Try

            ' Build list of parameters
            Dim lstParamList As New List(Of String)

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro]"

            ' Preapre parameters
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' As in GetRecordLike, only String values get LIKE with % and _ wildcards. Other
                ' values use =.
                If TypeOf (spParam.Value) Is String Then

                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else

                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            ' Add parameters to SQL statement
            If lstParamList.Count > 0 Then

                strSql += " WHERE " & Join(lstParamList.ToArray, " AND ")

            End If

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter and DataTable
                Using sdaAdapter As New SqlDataAdapter(scCommand), _
                    dtDataTable As New clsDtMacro

                    ' Load data into datatable
                    sdaAdapter.Fill(dtDataTable)

                    ' Load data into DataRow
                    If dtDataTable.Rows.Count > 0 Then

                        ' Only the first matching row is returned, chosen without any sort order.
                        drDataRow = dtDataTable.Rows(0)

                    End If

                End Using ' sdaAdapter, dtDataTable : disposed

            End Using ' scCommand : disposed

            Return drDataRow

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieve data from table Macro by Primary Key
    ''' </summary>
    ''' <param name="scConnection">A connection to pass to the SqlCommand object</param>
    ''' <param name="stTransaction">A transaction to pass to the SqlCommand object</param>
    ''' <param name="intID">Field 'ID' value for record to select</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal intID As Integer) As clsDrMacro

        Dim drDataRow As clsDrMacro = Nothing

        Try

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro] " & _
            "WHERE [ID] = @ID"

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Create a SqlDataAdapter and DataTable
                Using sdaAdapter As New SqlDataAdapter(scCommand), _
                    dtDataTable As New clsDtMacro

                    ' Load data into datatable
                    sdaAdapter.Fill(dtDataTable)

                    ' Load data into DataRow
                    If dtDataTable.Rows.Count > 0 Then

                        ' Nothing is returned when no row has this ID.
                        drDataRow = dtDataTable.Rows(0)

                    End If

                End Using ' sdaAdapter, dtDataTable : disposed

            End Using ' scCommand : disposed

            Return drDataRow

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieve entire table Macro
    ''' </summary>
    ''' <param name="scConnection">A connection to pass to the SqlCommand object</param>
    ''' <param name="stTransaction">A transaction to pass to the SqlCommand object</param>
    ''' <returns>clsDtMacro</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) As clsDtMacro

        ' With no filter every row of Macro is loaded into memory in one call.
        Try

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro]"

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Create a SqlDataAdapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' The returned table belongs to the caller and is not disposed here.
                    Dim dtDataTable As New clsDtMacro

                    ' Load data into table
                    sdaAdapter.Fill(dtDataTable)

                    Return dtDataTable

                End Using ' sdaAdapter : disposed

            End Using ' scCommand : disposed

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) As clsDtMacro

        ' This returns the whole table sorted. strOrderBy is inserted verbatim under the same rule
        ' as GetDataSetSort, and an empty string makes the query fail.
        Try

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro] " & _
            "ORDER BY " & strOrderBy

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Create a SqlDataAdapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dtDataTable As New clsDtMacro

                    ' Load data into table
                    sdaAdapter.Fill(dtDataTable)

                    Return dtDataTable

                End Using ' sdaAdapter : disposed

            End Using ' scCommand : disposed

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieve entire table Macro for fields as specified
    ''' </summary>
    ''' <param name="scConnection">A connection to pass to the SqlCommand object</param>
    ''' <param name="stTransaction">A transaction to pass to the SqlCommand object</param>
    ''' <param name="aspParams">Field(s) to be used to select data</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

        ' With no parameters this returns every row, the same as the overload without aspParams.
        Try

            ' Build list of parameters
            Dim lstParamList As New List(Of String)

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro]"


            ' Preapre parameters
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Each parameter becomes an exact-match condition on the column named by its
                ' trimmed name.
                lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' Add parameters to SQL statement
            If lstParamList.Count > 0 Then

                strSql += " WHERE " & Join(lstParamList.ToArray, " AND ")

            End If

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scCommand.CommandTimeout = 15

                ' Pass new SqlParameter objects on each call, since a parameter already in another
                ' command's collection cannot be added again.
                scCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dtDataTable As New clsDtMacro

                    ' Load data into table
                    sdaAdapter.Fill(dtDataTable)

                    Return dtDataTable

                End Using ' sdaAdapter : disposed

            End Using ' scCommand : disposed

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

        ' This filters by exact matches like GetDataTable and then sorts. An empty parameter list
        ' sorts the whole table.
        Try

            ' Build list of parameters
            Dim lstParamList As New List(Of String)

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro]"


            ' Preapre parameters
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' Add parameters to SQL statement
            If lstParamList.Count > 0 Then

                strSql += " WHERE " & Join(lstParamList.ToArray, " AND ")

            End If

            ' ORDER BY must follow the WHERE clause, so this append has to stay after the
            ' parameter loop. For example, "[Caption]" with @RegisterID gives "... WHERE
            ' [RegisterID] = @RegisterID ORDER BY [Caption]".
            strSql &= " ORDER BY " & strOrderBy

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dtDataTable As New clsDtMacro

                    ' Load data into table
                    sdaAdapter.Fill(dtDataTable)

                    Return dtDataTable

                End Using ' sdaAdapter : disposed

            End Using ' scCommand : disposed

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieve entire table Macro for fields as specified
    ''' Strings and GUID's will are checked as 'LIKE' (MS SQL Wildcards supported)
    ''' Using this method will prevent an index from being used
    ''' </summary>
    ''' <param name="scConnection">A connection to pass to the SqlCommand object</param>
    ''' <param name="stTransaction">A transaction to pass to the SqlCommand object</param>
    ''' <param name="aspParams">Field(s) to be used to select data</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

        Try

            ' Build list of parameters
            Dim lstParamList As New List(Of String)

            ' SQL Statement
            Dim strSql As String = "SELECT [ID], " & _
            "[RegisterID], " & _
            "[Caption], " & _
            "[AssignmentNumber], " & _
            "[DBTimeStamp] " & _
            "FROM [Macro]"


            ' Preapre parameters
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Only String values get LIKE, so % and _ act as wildcards in them. A string with
                ' neither behaves like an exact match.
                If TypeOf (spParam.Value) Is String Then

                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else

                    ' Non-string values are compared with = and must match exactly.
                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            ' Add parameters to SQL statement
            If lstParamList.Count > 0 Then

                ' Conditions are joined with AND, and with no parameters the whole table is
                ' returned unfiltered.
                strSql += " WHERE " & Join(lstParamList.ToArray, " AND ")

            End If

            ' Create command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dtDataTable As New clsDtMacro

                    ' Load data into table
                    sdaAdapter.Fill(dtDataTable)

                    Return dtDataTable

                End Using ' sdaAdapter : disposed

            End Using ' scCommand : disposed

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)

        End Try

    End Function

End Class
