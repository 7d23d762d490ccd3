' Reads rows of the NORLELIA_Configuration table through SqlClient and returns them as the typed
' row, table or data set classes that belong to this partial class. Every method follows the same
' path. It builds one SELECT of the twelve fixed columns, optionally adds a WHERE clause built
' from the caller's SqlParameter names and an ORDER BY text, and opens a fresh connection from
' modDeclarations.Settings.RmsConnectionString. It then runs the command with a 15-second timeout
' and lets a SqlDataAdapter fill a new typed container. No state is kept between calls, and each
' call owns and disposes its own connection, command and adapter. Any failure other than a thread
' abort reaches the caller as an ApplicationException whose inner exception is the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_Configuration

#Region " Select Methods "

    ''' <summary>
    ''' Returns the first row whose columns match every parameter, or Nothing when no row matches.
    ''' String values are matched with LIKE and other values with equality. Each parameter name,
    ''' without its '@', must be a column of NORLELIA_Configuration.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_Configuration
        ' Stays Nothing unless the query returns a row, so an empty result gives a Nothing return
        ' rather than an exception.
        Dim rv_drData As clsDrNORLELIA_Configuration = Nothing

        Try
            ' Build list of params
            Dim slWhereParts As New List(Of String)
            ' The column list is the same string in every method here, so the typed containers
            ' always receive the same twelve columns; a column added to the table has to be added
            ' to each of these strings.
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            ' With an empty parameter array the loop adds nothing, the query reads the whole
            ' table, and only its first row is kept.
            For Each spParam As SqlParameter In aspParams
                ' The parameter name serves as both the column name and the SQL placeholder, so it
                ' must start with '@'. This throw happens inside the Try, so the caller receives
                ' it wrapped in the outer ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & spParam.ParameterName)
                ' Only a value whose runtime type is String chooses LIKE, so '%' and '_' inside it
                ' act as wildcards; numbers, Booleans and DBNull.Value are compared with '='.
                If TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends of the name, so "@MOTS" becomes the clause
                    ' "[MOTS] LIKE @MOTS"; the value itself never enters the SQL text, only the
                    ' placeholder does.
                    slWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    slWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Clauses are joined with AND, so a row must satisfy every parameter. For "@Printer1"
            ' = "LPT%" and "@RegisterID" = 3, the text ends "WHERE [Printer1] LIKE @Printer1 AND
            ' [RegisterID] = @RegisterID".
            If slWhereParts.Count > 0 Then _
             strSQL &= " WHERE " & Join(slWhereParts.ToArray, " AND ")

            ' Get Data
            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' The connection is opened before the adapter runs, and the Using blocks close and
                ' dispose it even when Fill throws.
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    ' Fifteen seconds applies to this single query; a slower one raises a timeout
                    ' SqlException, which the Catch below wraps like any other error.
                    cmCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command, so their
                    ' names must match the placeholders written above exactly; their values travel
                    ' separately from the SQL text.
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        Using dt As New clsDtNORLELIA_Configuration
                            daAdapter.Fill(dt)
                            ' Only row 0 is returned when several rows match, and with no ORDER BY
                            ' the server decides which row comes first. The DirectCast relies on
                            ' clsDtNORLELIA_Configuration producing rows of type
                            ' clsDrNORLELIA_Configuration; any other row type would raise
                            ' InvalidCastException, which is wrapped below.
                            If dt.Rows.Count > 0 Then _
                             rv_drData = DirectCast(dt.Rows(0), clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration)
                        End Using
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            ' A thread abort is rethrown as is, so it is not hidden inside the
            ' ApplicationException built by the next Catch.
            Throw

        Catch ex As Exception
            ' The original exception becomes InnerException and its message follows a fixed
            ' prefix. Callers therefore catch one ApplicationException type for connection,
            ' timeout, SQL, cast and parameter-name errors alike.
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataRow" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        ' Return data
        Return rv_drData
    End Function

    ''' <summary>
    ''' Returns every row of the table, unfiltered and in whatever order the server produces.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtNORLELIA_Configuration
        ' Assigned only inside the Try. Every path that fails before assignment ends in a throw,
        ' so the Return below never sees it unset.
        Dim dtData As clsDtNORLELIA_Configuration

        Try
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        ' Fill adds rows to whatever a table already holds, so creating a new
                        ' instance per call keeps rows from earlier calls out of this result.
                        dtData = New clsDtNORLELIA_Configuration
                        daAdapter.Fill(dtData)
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' strOrderBy is appended as raw SQL text, not as a parameter, so it must be a valid ORDER BY
    ''' expression over these columns, for example "[RegisterID] DESC". An empty string leaves a
    ''' bare ORDER BY that the server rejects, and that error comes back wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtNORLELIA_Configuration
        Dim dtData As clsDtNORLELIA_Configuration

        Try
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]" _
             & " ORDER BY " & strOrderBy

            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtData = New clsDtNORLELIA_Configuration
                        daAdapter.Fill(dtData)
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Exact-match filter. Unlike the Like variants, every parameter becomes '=' whatever its value
    ''' type, so a string such as "LPT%" matches only that literal text.
    ''' </summary>
    Friend Shared Function GetDataTable(ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_Configuration
        Dim dtData As clsDtNORLELIA_Configuration

        Try
            ' Build list of params
            Dim slWhereParts As New List(Of String)
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & spParam.ParameterName)
                ' Each name without its '@' must be a real column. A name such as "@Foo" builds
                ' "[Foo] = @Foo", which the server rejects as an invalid column, and that error is
                ' then wrapped like any other failure.
                slWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If slWhereParts.Count > 0 Then _
             strSQL &= " WHERE " & Join(slWhereParts.ToArray, " AND ")

            ' Get Data
            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    cmCommand.CommandTimeout = 15
                    ' Only the names above shape the SQL text; the values are sent with the
                    ' command.
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtData = New clsDtNORLELIA_Configuration
                        daAdapter.Fill(dtData)
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Combines the exact-match filter of GetDataTable(aspParams) with the raw ORDER BY text of
    ''' GetDataTableSort. Because strOrderBy is declared first, the sort text comes before the
    ''' parameters in each call.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_Configuration
        Dim dtData As clsDtNORLELIA_Configuration

        Try
            ' Build list of params
            Dim slWhereParts As New List(Of String)
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & spParam.ParameterName)
                slWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' An empty parameter array skips WHERE entirely, so the call returns the whole table
            ' in the requested order.
            If slWhereParts.Count > 0 Then _
             strSQL &= " WHERE " & Join(slWhereParts.ToArray, " AND ")

            ' Appended after the WHERE clause because SQL requires ORDER BY last. With "@MCR" =
            ' True and "[RegisterID]", the text ends "WHERE [MCR] = @MCR ORDER BY [RegisterID]".
            strSQL &= " ORDER BY " & strOrderBy

            ' Get Data
            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtData = New clsDtNORLELIA_Configuration
                        daAdapter.Fill(dtData)
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Uses the same filter rules as GetDataRowLike, but returns every matching row instead of only
    ''' the first.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_Configuration
        Dim dtData As clsDtNORLELIA_Configuration

        Try
            ' Build list of params
            Dim slWhereParts As New List(Of String)
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & spParam.ParameterName)
                ' The choice reads Value, not SqlDbType, so a parameter declared with a string
                ' SqlDbType that holds DBNull.Value or an Integer gets '=' rather than LIKE.
                If TypeOf spParam.Value Is String Then
                    slWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    slWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If slWhereParts.Count > 0 Then _
             strSQL &= " WHERE " & Join(slWhereParts.ToArray, " AND ")

            ' Get Data
            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtData = New clsDtNORLELIA_Configuration
                        daAdapter.Fill(dtData)
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' A Like filter followed by caller-supplied ORDER BY text; with no parameters it reads the
    ''' same rows as GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_Configuration
        Dim dtData As clsDtNORLELIA_Configuration

        Try
            ' Build list of params
            Dim slWhereParts As New List(Of String)
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    slWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    slWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If slWhereParts.Count > 0 Then _
             strSQL &= " WHERE " & Join(slWhereParts.ToArray, " AND ")

            ' For "@Printer2" = "%" with "[Printer2]", the text ends "WHERE [Printer2] LIKE
            ' @Printer2 ORDER BY [Printer2]", so every row with a non-null Printer2 comes back
            ' sorted by that column.
            strSQL &= " ORDER BY " & strOrderBy

            ' Get Data
            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtData = New clsDtNORLELIA_Configuration
                        daAdapter.Fill(dtData)
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataTable" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        Return dtData
    End Function

    ''' <summary>
    ''' Returns every row in a data set, loaded into its table named "NORLELIA_Configuration".
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsNORLELIA_Configuration
        ' Assigned only inside the Try; a failure before assignment always ends in a throw.
        Dim dsData As clsDsNORLELIA_Configuration

        Try
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dsData = New clsDsNORLELIA_Configuration
                        ' Passing the table name makes Fill load rows into the data set's table
                        ' called "NORLELIA_Configuration", so callers read the result under that
                        ' name.
                        daAdapter.Fill(dsData, "NORLELIA_Configuration")
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataSet" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' Data set counterpart of GetDataTableSort: it returns the whole table, ordered by the raw
    ''' strOrderBy text and subject to the same rules for that text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsNORLELIA_Configuration
        Dim dsData As clsDsNORLELIA_Configuration

        Try
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]" _
             & " ORDER BY " & strOrderBy

            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dsData = New clsDsNORLELIA_Configuration
                        ' Uses the same table name as GetDataSet, so callers read sorted and
                        ' unsorted data sets the same way.
                        daAdapter.Fill(dsData, "NORLELIA_Configuration")
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataSet" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' Data set counterpart of GetDataTable(aspParams). Every parameter becomes '=', the clauses
    ''' are joined with AND, and an empty array returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration
        Dim dsData As clsDsNORLELIA_Configuration

        Try
            ' Build list of params
            Dim slWhereParts As New List(Of String)
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & spParam.ParameterName)
                ' A name without a leading '@' never reaches this line, because the check above
                ' throws first and the whole call fails before any connection is opened.
                slWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If slWhereParts.Count > 0 Then _
             strSQL &= " WHERE " & Join(slWhereParts.ToArray, " AND ")

            ' Get Data
            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dsData = New clsDsNORLELIA_Configuration
                        ' Each call builds a new data set, so this fill holds only the filtered
                        ' rows of the current query.
                        daAdapter.Fill(dsData, "NORLELIA_Configuration")
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataSet" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' Exact-match filter plus raw ORDER BY, loaded into the data set's "NORLELIA_Configuration"
    ''' table. Parameter and sort rules are those of GetDataTableSort(strOrderBy, aspParams).
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration
        Dim dsData As clsDsNORLELIA_Configuration

        Try
            ' Build list of params
            Dim slWhereParts As New List(Of String)
            Dim strSQL As String = "" _
             & "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], " _
             & "[Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & spParam.ParameterName)
                slWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If slWhereParts.Count > 0 Then _
             strSQL &= " WHERE " & Join(slWhereParts.ToArray, " AND ")

            ' Follows the WHERE clause for the same reason as in the table overloads; the sort
            ' text is also applied when no parameters were given.
            strSQL &= " ORDER BY " & strOrderBy

            ' Get Data
            Using cnDB As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnDB.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDB)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dsData = New clsDsNORLELIA_Configuration
                        ' Fill receives the same table name here as in every data set method in
                        ' this file, so callers read the result under "NORLELIA_Configuration".
                        daAdapter.Fill(dsData, "NORLELIA_Configuration")
                    End Using
                End Using
                cnDB.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Configuration.GetDataSet" _
             & ": Error retrieving data from table ""NORLELIA_Configuration""" _
             & ": " & ex.Message, ex)

        End Try

        ' Reached only after Fill succeeded; on any failure, control leaves through one of the
        ' Catch blocks instead.
        Return dsData
    End Function

#End Region              ' The select methods

End Class
