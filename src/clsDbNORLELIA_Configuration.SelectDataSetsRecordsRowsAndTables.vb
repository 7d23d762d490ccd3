' Reads rows of the NORLELIA_Configuration table through ADO.NET SqlClient and hands them back as
' a typed dataset, a typed table or a single typed row. Every function selects the same twelve
' columns and turns each SqlParameter into a WHERE condition. The column name is the parameter
' name without its '@', and the conditions are joined with AND. String values become LIKE in the
' "Like" variants and exact equality elsewhere. The dataset functions open their own connection
' from Settings.RmsConnectionString, while the table and row functions run on the caller's
' connection. Any failure except ThreadAbortException comes back as an ApplicationException that
' wraps the original.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_Configuration

    'Get Methods
    '-----------
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration
        ' Filters are built from the parameter names, so @Printer1 holding "HP%" yields
        ' "[Printer1] LIKE @Printer1", and @EComm holding True yields "[EComm] = @EComm".
        ' Wildcards are never added here, so callers must put '%' or '_' into the value
        ' themselves. An empty parameter array adds no WHERE clause and loads every row.
        Try
            Dim lstConditions As New List(Of String)

            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                ' The column name comes from trimming '@' off the parameter name, for example
                ' "@MOTS" becomes "MOTS". A name without the prefix could not act as a placeholder
                ' in the SQL text, so it is rejected before any connection is opened.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a value whose runtime type is String takes the LIKE branch. A Nothing or
                ' DBNull value is not a String, so it falls through to the exact-match branch.
                If TypeOf spParam.Value Is String Then
                    'Apply LIKE for strings
                    lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    'Exact equals for all other types (bool/int/date)
                    lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstConditions.Count > 0 Then
                ' With two parameters the text becomes "... WHERE [RegisterID] = @RegisterID AND
                ' [Printer1] LIKE @Printer1", so a row must satisfy every condition.
                strSql += " WHERE " + Join(lstConditions.ToArray, " AND ")
            End If

            ' The connection belongs to this call only, and the Using block disposes it even when
            ' Open or Fill throws.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' The command timeout is 15 seconds. A slower query raises a SqlException,
                    ' which the catch below wraps.
                    scCommand.CommandTimeout = 15
                    ' The same parameter objects that named the conditions are bound to the
                    ' command, so every placeholder in the text has a value. A SqlParameter can
                    ' sit in only one command's collection at a time, so callers pass fresh
                    ' parameter objects on each call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsSet As New clsDsNORLELIA_Configuration
                        ' Naming the source table makes Fill load rows into the typed dataset's
                        ' NORLELIA_Configuration table instead of a new table called "Table".
                        sdaAdapter.Fill(dsSet, "NORLELIA_Configuration")
                        ' Returning from inside the nested Using blocks still disposes the
                        ' adapter, the command and the connection. The filled dataset is
                        ' disconnected and stays usable afterwards.
                        Return dsSet
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch tex As System.Threading.ThreadAbortException
            ' A thread abort is passed on untouched so that the general handler below does not
            ' wrap it.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended after
            ' a prefix naming the table.
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataSet: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration
        ' Filters exactly like GetDataSetLike, then appends strOrderBy verbatim. For example,
        ' "[RegisterID] DESC" produces "... ORDER BY [RegisterID] DESC". An empty strOrderBy
        ' leaves a bare "ORDER BY", which the server rejects, and that error comes back wrapped as
        ' an ApplicationException.
        Try
            Dim lstConditions As New List(Of String)

            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    'Apply LIKE for strings
                    lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    'Exact equals for all other types (bool/int/date)
                    lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstConditions.Count > 0 Then
                strSql += " WHERE " + Join(lstConditions.ToArray, " AND ")
            End If
            ' The ORDER BY goes after the optional WHERE clause because SQL requires it to come
            ' last.
            strSql += " ORDER BY " + strOrderBy

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsSet As New clsDsNORLELIA_Configuration
                        sdaAdapter.Fill(dsSet, "NORLELIA_Configuration")
                        Return dsSet
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch tex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataSet: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetRecord() As clsDsNORLELIA_Configuration
        ' Loads the whole table with no filter and no ordering into a new typed dataset on a
        ' connection of its own.
        Try
            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsSet As New clsDsNORLELIA_Configuration
                        sdaAdapter.Fill(dsSet, "NORLELIA_Configuration")
                        Return dsSet
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch tex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetRecord: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration
        ' Unlike the Like variants, every parameter here becomes an exact equality whatever its
        ' type. A string value of "A%" therefore matches only the literal text "A%". With no
        ' parameters this behaves like the parameterless overload.
        Try
            Dim lstConditions As New List(Of String)

            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If lstConditions.Count > 0 Then
                strSql += " WHERE " + Join(lstConditions.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsSet As New clsDsNORLELIA_Configuration
                        sdaAdapter.Fill(dsSet, "NORLELIA_Configuration")
                        Return dsSet
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch tex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetRecord: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration
        ' Uses the same LIKE-for-strings and equality-for-others filtering as GetDataSetLike and
        ' returns the result as a new typed dataset.
        Try
            Dim lstConditions As New List(Of String)

            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    'Apply LIKE for strings
                    lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    'Exact equals for all other types (bool/int/date)
                    lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstConditions.Count > 0 Then
                strSql += " WHERE " + Join(lstConditions.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsSet As New clsDsNORLELIA_Configuration
                        sdaAdapter.Fill(dsSet, "NORLELIA_Configuration")
                        Return dsSet
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch tex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetRecord: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration
        Dim drRow As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration = Nothing
        ' Runs on the caller's connection and does not open it here. SqlDataAdapter.Fill opens a
        ' closed connection and closes it again afterwards, and it leaves an already open
        ' connection open. Because the query has no ORDER BY, the row returned as the first one
        ' follows whatever order the server produces.
        Try
            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' The Using block disposes only the table object. The row taken from it is
                    ' still the row object that Fill created in that table.
                    Using dtTable As New clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration
                        sdaAdapter.Fill(dtTable)
                        ' Only index 0 is kept and any further rows are dropped. When the table is
                        ' empty, drRow keeps its initial Nothing.
                        If dtTable.Rows.Count > 0 Then drRow = CType(dtTable.Rows(0), clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration)
                    End Using
                End Using
            End Using
        Catch tex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataRow: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
        ' The result is Nothing when no row was read, so callers must check for Nothing before
        ' using the row.
        Return drRow
    End Function
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration
        ' Builds exact-match conditions for every parameter, as GetRecord does, on the caller's
        ' connection, and returns the first matching row or Nothing.
        Dim drRow As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration = Nothing
        Try
            Dim lstConditions As New List(Of String)

            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If lstConditions.Count > 0 Then
                strSql += " WHERE " + Join(lstConditions.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then drRow = CType(dtTable.Rows(0), clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration)
                    End Using
                End Using
            End Using
        Catch tex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataRow: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration
        ' Builds the same conditions as GetDataSetLike, with LIKE for String values and equality
        ' otherwise, on the caller's connection, and returns the first match or Nothing.
        Dim drRow As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration = Nothing
        Try
            Dim lstConditions As New List(Of String)

            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    'Apply LIKE for strings
                    lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    'Exact equals for all other types (bool/int/date)
                    lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstConditions.Count > 0 Then
                strSql += " WHERE " + Join(lstConditions.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then drRow = CType(dtTable.Rows(0), clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration)
                    End Using
                End Using
            End Using
        Catch tex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataRow: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration
        ' Fills a new typed table with every row through the caller's connection. Fill's usual
        ' open-and-close handling applies to that connection.
        Try
            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Unlike GetDataRow, the table is not inside a Using block, because it is the
                    ' result and the caller owns it after the return.
                    Dim dtTable As New clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch tex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration
        ' Here the sort text is the first argument and the connection the second, the reverse of
        ' the other connection-based functions. strOrderBy is appended verbatim after a SELECT
        ' that has no WHERE, so every row comes back in the given order.
        Try
            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration] ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch tex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration
        ' Every parameter becomes an exact "=" condition on the caller's connection, and all
        ' matching rows are returned in a new typed table. An empty parameter array returns the
        ' whole table, the same as the single-argument overload.
        Try
            Dim lstConditions As New List(Of String)

            Dim strSql As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstConditions.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If lstConditions.Count > 0 Then
                strSql += " WHERE " + Join(lstConditions.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Binding the parameters must happen before Fill runs the command, otherwise the
                ' server would reject the undeclared @ placeholders in the text.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch tex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try
    End Function

End Class
