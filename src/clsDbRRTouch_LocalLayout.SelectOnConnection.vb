Partial Friend NotInheritable Class clsDbRRTouch_LocalLayout

    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="strOrderBy">Comma-separated list of columns to sort by (e.g. "ColumnA DESC, ColumnB, ColumnC")</param>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<param name="aspParams">List of parameters in the form {"@Param", "Value"}, which are to be included in the WHERE clause</param>
    '''<remarks>
    ''' Only records that fulfil all the conditions of <b>aspParams</b> are included. If no WHERE clause is
    ''' required, leave <b>aspParams</b> empty.<br/>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetDataTableSort("Id DESC", scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataTable containing found records</returns>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRRTouch_LocalLayout

        Try

            ' The conditions collected here are joined with AND, so a row is returned only when it
            ' meets every one. With no parameters the list stays empty and the query has no WHERE
            ' clause.
            Dim aWhere As New Generic.List(Of String)
            Dim pWhere As SqlClient.SqlParameter
            ' The column list is fixed. Parameter names and ORDER BY columns are not checked
            ' against it, so a name that is not a column of the table fails only when SQL Server
            ' runs the query.
            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout]"

            '   compile a list of WHERE conditions
            For Each pWhere In aspParams

                ' The name must start with an at sign because the same text is also the
                ' placeholder in the SQL. This check runs before any SQL is sent, so a bad name
                ' fails without a round trip to the database.
                If Not pWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & pWhere.ParameterName)

                ' The parameter name, with its at signs trimmed, becomes the column name, so each
                ' parameter must be named after a column of the table. For example, "@Name"
                ' produces "[Name] = @Name".
                aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] = " & pWhere.ParameterName)

            Next

            '   append on, if we have been given a WHERE list
            If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

            '   and the ORDER BY list
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException( _
              "Invalid ORDER BY list: " & strOrderBy)
            ' The list passes only if it is a comma-separated list of column names (plain or
            ' bracketed, optionally dotted), each optionally followed by ASC or DESC. So "Id DESC,
            ' [Name]" is accepted, while any other word, quote, semicolon, parenthesis or dash
            ' throws before the command is built. ORDER BY must follow WHERE in SQL, so it is appended after the
            ' conditions.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds. A query running longer than 15 seconds raises a
                ' SqlException, which reaches the caller wrapped by the handler below.
                cmdData.CommandTimeout = 15

                ' A SqlParameter can belong to only one parameter collection at a time, and
                ' disposing the command does not release it. Callers must therefore pass new
                ' parameter objects on each call rather than reuse ones from an earlier query.
                cmdData.Parameters.AddRange(aspParams)

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dtData As New clsDtRRTouch_LocalLayout
                    ' Fill leaves an already open connection open and loads the rows into the
                    ' typed table. An empty result gives a table with no rows, not Nothing.
                    dadData.Fill(dtData)

                    ' The command and adapter are disposed as this Return leaves the Using blocks.
                    ' The returned table holds its rows in memory and does not depend on either of
                    ' them.
                    Return dtData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so the general handler below does not wrap it
            ' into an ApplicationException.
            Throw
        Catch exp As Exception
            ' Every failure inside the Try is rewrapped here, including the at sign and ORDER BY
            ' checks above. Callers get an ApplicationException with the original message appended
            ' and the cause in InnerException.
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function

    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<param name="aspParams">List of parameters in the form {"@Param", "Value"}, which are to be included in the WHERE clause</param>
    '''<remarks>
    ''' Only records that fulfil all the conditions of <b>aspParams</b> are included, string values are matched
    ''' with LIKE. If no WHERE clause is required, leave <b>aspParams</b> empty.<br/>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetDataTableLike(scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataTable containing found records</returns>
    Friend Overloads Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRRTouch_LocalLayout

        Try

            Dim aWhere As New Generic.List(Of String)
            Dim pWhere As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout]"

            '   compile a list of WHERE conditions
            For Each pWhere In aspParams

                If Not pWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & pWhere.ParameterName)

                ' TypeOf tests the runtime value, not the parameter's declared type. A parameter
                ' holding a String gets LIKE whatever its SqlDbType is set to.
                If TypeOf (pWhere.Value) Is String Then
                    ' String values are compared with LIKE, so the caller supplies any wildcards.
                    ' For example, "@Name" with "Bar%" gives "[Name] LIKE @Name" and matches names
                    ' beginning with "Bar". A value with no wildcard must match the whole text.
                    aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] LIKE " & pWhere.ParameterName)
                Else
                    ' Any value that is not a String, including DBNull and Nothing, is compared
                    ' with equals. With @Name = "Bar%" and @Id = 7, the clause reads "WHERE [Name]
                    ' LIKE @Name AND [Id] = @Id".
                    aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] = " & pWhere.ParameterName)
                End If

            Next

            '   append on, if we have been given a WHERE list
            If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdData.CommandTimeout = 15

                ' As in the other methods, each parameter object joins this command's collection
                ' and cannot be added to another command afterwards.
                cmdData.Parameters.AddRange(aspParams)

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dtData As New clsDtRRTouch_LocalLayout
                    dadData.Fill(dtData)

                    Return dtData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function

    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="strOrderBy">Comma-separated list of columns to sort by (e.g. "ColumnA DESC, ColumnB, ColumnC")</param>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<param name="aspParams">List of parameters in the form {"@Param", "Value"}, which are to be included in the WHERE clause</param>
    '''<remarks>
    ''' Only records that fulfil all the conditions of <b>aspParams</b> are included, string values are matched
    ''' with LIKE. If no WHERE clause is required, leave <b>aspParams</b> empty.<br/>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetDataTableLikeSort("Id DESC", scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataTable containing found records</returns>
    Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRRTouch_LocalLayout

        Try

            Dim aWhere As New Generic.List(Of String)
            Dim pWhere As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout]"

            '   compile a list of WHERE conditions
            For Each pWhere In aspParams

                If Not pWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & pWhere.ParameterName)

                ' This uses the same rule as the other LIKE methods: String values get LIKE with
                ' caller-supplied wildcards, and everything else gets equals.
                If TypeOf (pWhere.Value) Is String Then
                    aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] LIKE " & pWhere.ParameterName)
                Else
                    aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] = " & pWhere.ParameterName)
                End If

            Next

            '   append on, if we have been given a WHERE list
            If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

            '   and the ORDER BY list
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException( _
              "Invalid ORDER BY list: " & strOrderBy)
            ' This is appended only after the WHERE text, because SQL Server rejects a WHERE
            ' clause placed after ORDER BY.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdData.CommandTimeout = 15

                cmdData.Parameters.AddRange(aspParams)

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dtData As New clsDtRRTouch_LocalLayout
                    dadData.Fill(dtData)

                    Return dtData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function


    '''***************************************************************************************'''
    '''************************************* GetDataSet() ************************************'''
    '''***************************************************************************************'''


    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<remarks>
    '''<br/>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetDataSet(scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataSet containing found records</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsRRTouch_LocalLayout

        Try

            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout]"

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdData.CommandTimeout = 15

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dsData As New clsDsRRTouch_LocalLayout
                    ' The table name sends the rows into the dataset's table of that name. If the
                    ' dataset had no such table, Fill would add a new, untyped one instead.
                    dadData.Fill(dsData, "RRTouch_LocalLayout")

                    ' An empty source table still returns a dataset; its RRTouch_LocalLayout table
                    ' simply has no rows.
                    Return dsData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function

    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="strOrderBy">Comma-separated list of columns to sort by (e.g. "ColumnA DESC, ColumnB, ColumnC")</param>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<remarks>
    '''<br/>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetDataSetSort("Id DESC", scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataSet containing found records</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsRRTouch_LocalLayout

        Try

            ' The ORDER BY text is checked before the SQL is assembled, using the same column-list
            ' rule as the other sort methods. A rejected list throws before any command is
            ' created.
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException( _
              "Invalid ORDER BY list: " & strOrderBy)
            ' With no WHERE clause here, ORDER BY follows FROM directly.
            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout] ORDER BY " & strOrderBy

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdData.CommandTimeout = 15

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dsData As New clsDsRRTouch_LocalLayout
                    dadData.Fill(dsData, "RRTouch_LocalLayout")

                    Return dsData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function

    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<param name="aspParams">List of parameters in the form {"@Param", "Value"}, which are to be included in the WHERE clause</param>
    '''<remarks>
    ''' Only records that fulfil all the conditions of <b>aspParams</b> are included. If no WHERE clause is
    ''' required, leave <b>aspParams</b> empty.<br/>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetDataSet(scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataSet containing found records</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        Try

            Dim aWhere As New Generic.List(Of String)
            Dim pWhere As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout]"

            '   compile a list of WHERE conditions
            For Each pWhere In aspParams

                If Not pWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & pWhere.ParameterName)

                ' Every parameter becomes an equality test in this method, so string values must
                ' match exactly; GetDataSetLike is the variant that uses LIKE.
                aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] = " & pWhere.ParameterName)

            Next

            '   append on, if we have been given a WHERE list
            If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdData.CommandTimeout = 15

                ' The names added to the WHERE text above must match these parameter objects
                ' exactly, or SQL Server reports an undeclared variable.
                cmdData.Parameters.AddRange(aspParams)

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dsData As New clsDsRRTouch_LocalLayout
                    ' The same table name as in the other dataset methods keeps the rows in the
                    ' typed RRTouch_LocalLayout table.
                    dadData.Fill(dsData, "RRTouch_LocalLayout")

                    Return dsData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function

    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="strOrderBy">Comma-separated list of columns to sort by (e.g. "ColumnA DESC, ColumnB, ColumnC")</param>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<param name="aspParams">List of parameters in the form {"@Param", "Value"}, which are to be included in the WHERE clause</param>
    '''<remarks>
    ''' Only records that fulfil all the conditions of <b>aspParams</b> are included. If no WHERE clause is
    ''' required, leave <b>aspParams</b> empty.<br/>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetDataSetSort("Id DESC", scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataSet containing found records</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        Try

            Dim aWhere As New Generic.List(Of String)
            Dim pWhere As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout]"

            '   compile a list of WHERE conditions
            For Each pWhere In aspParams

                If Not pWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & pWhere.ParameterName)

                ' Columns are compared with equals even for strings. The sorted LIKE variant is
                ' GetDataSetLikeSort.
                aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] = " & pWhere.ParameterName)

            Next

            '   append on, if we have been given a WHERE list
            If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

            '   and the ORDER BY list
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException( _
              "Invalid ORDER BY list: " & strOrderBy)
            ' The WHERE text, when present, is already in place, so ORDER BY ends up last as SQL
            ' requires.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdData.CommandTimeout = 15

                cmdData.Parameters.AddRange(aspParams)

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dsData As New clsDsRRTouch_LocalLayout
                    dadData.Fill(dsData, "RRTouch_LocalLayout")

                    Return dsData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function

    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<param name="aspParams">List of parameters in the form {"@Param", "Value"}, which are to be included in the WHERE clause</param>
    '''<remarks>
    ''' Only records that fulfil all the conditions of <b>aspParams</b> are included, string values are matched
    ''' with LIKE. If no WHERE clause is required, leave <b>aspParams</b> empty.<br/>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetDataSetLike(scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataSet containing found records</returns>
    Friend Overloads Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        Try

            Dim aWhere As New Generic.List(Of String)
            Dim pWhere As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout]"

            '   compile a list of WHERE conditions
            For Each pWhere In aspParams

                If Not pWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & pWhere.ParameterName)

                ' String values get LIKE and all other values get equals. A call with both kinds
                ' of parameter produces a mixed clause joined with AND.
                If TypeOf (pWhere.Value) Is String Then
                    aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] LIKE " & pWhere.ParameterName)
                Else
                    aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] = " & pWhere.ParameterName)
                End If

            Next

            '   append on, if we have been given a WHERE list
            If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdData.CommandTimeout = 15

                cmdData.Parameters.AddRange(aspParams)

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dsData As New clsDsRRTouch_LocalLayout
                    dadData.Fill(dsData, "RRTouch_LocalLayout")

                    Return dsData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function

    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="strOrderBy">Comma-separated list of columns to sort by (e.g. "ColumnA DESC, ColumnB, ColumnC")</param>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<param name="aspParams">List of parameters in the form {"@Param", "Value"}, which are to be included in the WHERE clause</param>
    '''<remarks>
    ''' Only records that fulfil all the conditions of <b>aspParams</b> are included, string values are matched
    ''' with LIKE. If no WHERE clause is required, leave <b>aspParams</b> empty.<br/>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetDataSetLikeSort("Id DESC", scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataSet containing found records</returns>
    Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        Try

            Dim aWhere As New Generic.List(Of String)
            Dim pWhere As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout]"

            '   compile a list of WHERE conditions
            For Each pWhere In aspParams

                If Not pWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & pWhere.ParameterName)

                If TypeOf (pWhere.Value) Is String Then
                    aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] LIKE " & pWhere.ParameterName)
                Else
                    aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] = " & pWhere.ParameterName)
                End If

            Next

            '   append on, if we have been given a WHERE list
            If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

            '   and the ORDER BY list
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException( _
              "Invalid ORDER BY list: " & strOrderBy)
            ' This is appended after the WHERE text; the list has passed the column-list check on
            ' the previous line.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdData.CommandTimeout = 15

                cmdData.Parameters.AddRange(aspParams)

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dsData As New clsDsRRTouch_LocalLayout
                    dadData.Fill(dsData, "RRTouch_LocalLayout")

                    Return dsData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function


    '''***************************************************************************************'''
    '''************************************* GetRecord() *************************************'''
    '''***************************************************************************************'''


    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<remarks>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetRecord(scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataSet containing found records</returns>
    Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection) As clsDsRRTouch_LocalLayout

        Try

            ' Nothing here limits the result to one row. Every row of the table is returned, just
            ' as GetDataSet returns them.
            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout]"

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdData.CommandTimeout = 15

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dsData As New clsDsRRTouch_LocalLayout
                    dadData.Fill(dsData, "RRTouch_LocalLayout")

                    Return dsData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetRecord: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function

    '''<summary>
    ''' This method retrieves multiple records from the "RRTouch_LocalLayout" database table
    '''</summary>
    '''<param name="scConnection">Connection to the database - must be open before calling</param>
    '''<param name="aspParams">List of parameters in the form {"@Param", "Value"}, which are to be included in the WHERE clause</param>
    '''<remarks>
    ''' Only records that fulfil all the conditions of <b>aspParams</b> are included. If no WHERE clause is
    ''' required, leave <b>aspParams</b> empty.<br/>
    ''' <b>Example of use:</b><br/>
    ''' <c>MyData = clsDbRRTouch_LocalLayout.GetRecord(scConnection)</c><br/><br/>
    ''' </remarks>
    '''<returns>DataSet containing found records</returns>
    Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        Try

            Dim aWhere As New Generic.List(Of String)
            Dim pWhere As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp]" & _
                                     " FROM [RRTouch_LocalLayout]"

            '   compile a list of WHERE conditions
            For Each pWhere In aspParams

                If Not pWhere.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & pWhere.ParameterName)

                ' Several rows can meet the conditions, and all of them are returned in the
                ' dataset.
                aWhere.Add("[" & pWhere.ParameterName.Trim("@"c) & "] = " & pWhere.ParameterName)

            Next

            '   append on, if we have been given a WHERE list
            If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

            Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdData.CommandTimeout = 15

                ' The parameter objects are attached to this command. Calling again with the same
                ' objects throws because they already belong to this collection.
                cmdData.Parameters.AddRange(aspParams)

                Using dadData As New SqlClient.SqlDataAdapter(cmdData)

                    Dim dsData As New clsDsRRTouch_LocalLayout
                    dadData.Fill(dsData, "RRTouch_LocalLayout")

                    Return dsData

                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetRecord: Error retrieving data from table ""RRTouch_LocalLayout"": " _
              & exp.Message, exp)
        End Try

    End Function

End Class
