' Reads rows of the ItemMessage table through SqlClient and returns them as the typed dataset, or
' as a single typed row. The filters are built from parameter names: each "@Name" becomes "[Name]
' = @Name", or LIKE for string values in the Like variants, and the clauses are joined with AND.
' Sort variants add an ORDER BY that SafeOrderBy checks first. Dataset methods open and dispose
' their own connection from Settings.RmsConnectionString, while GetDataRow uses the caller's
' connection. Every failure except a thread abort is rethrown as an ApplicationException that
' wraps the original.
Partial Friend NotInheritable Class clsDbItemMessage

#Region "GetDataSet"

    ''' <summary>
    ''' Retrieve a datasets of type "clsDsItemMessage" containing the 
    ''' records in the table "ItemMessage" matching the passed parameters.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsItemMessage
        ' Assigned only inside the innermost block. Any failure before that point leaves through
        ' the Catch, so the Return is reached only after a successful fill.
        Dim dsData As clsDsItemMessage
        Dim lstWhere As List(Of String)
        Dim strSQL As String
        Dim scData As SqlClient.SqlConnection
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter

        Try
            ' Holds one predicate per parameter, and all of them must match. An empty ParamArray
            ' adds no WHERE clause and returns every row in the table.
            lstWhere = New List(Of String)
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
            ' Passing Nothing explicitly, rather than no arguments, makes this loop throw, and
            ' that error comes back wrapped as the ApplicationException below.
            For Each prmItem As SqlClient.SqlParameter In aspParams
                ' The parameter name also serves as the column name, so it must start with '@'. A
                ' bad name throws here, before any connection is opened.
                If Not prmItem.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmItem.ParameterName)
                ' Example: a parameter named "@Title" yields "[Title] = @Title". Trim strips '@'
                ' from both ends, so only the text between them becomes the column. The value
                ' never enters the SQL text; it is sent as a parameter.
                lstWhere.Add("[" & prmItem.ParameterName.Trim("@"c) & "] = " & prmItem.ParameterName)
            Next
            ' Example: parameters "@Title" and "@AgeLimit" give "... FROM [ItemMessage] WHERE
            ' [Title] = @Title AND [AgeLimit] = @AgeLimit".
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' Each call creates, opens and disposes its own connection, so no connection state is
            ' shared between calls.
            scData = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                scData.Open()
                cmdData = New SqlClient.SqlCommand(strSQL, scData)
                Try
                    ' The timeout is 15 seconds. A slower query fails with a SqlException, which
                    ' the Catch below wraps.
                    cmdData.CommandTimeout = 15
                    ' The caller's own parameter objects are attached, so the names in the SQL
                    ' text and in the collection always line up. SqlClient refuses a SqlParameter
                    ' that already belongs to another command's collection, so each call needs
                    ' fresh parameter objects.
                    cmdData.Parameters.AddRange(aspParams)
                    adData = New SqlClient.SqlDataAdapter(cmdData)
                    Try
                        dsData = New clsDsItemMessage()
                        ' Fill loads the result into the dataset's table named "ItemMessage", so
                        ' the typed table receives the six selected columns.
                        adData.Fill(dsData, "ItemMessage")
                    Finally
                        ' The nested Try/Finally blocks dispose the adapter, then the command,
                        ' then the connection, in reverse order of creation, even when Fill
                        ' throws.
                        If Not adData Is Nothing Then adData.Dispose()
                    End Try
                Finally
                    If Not cmdData Is Nothing Then cmdData.Dispose()
                End Try
                ' Close runs only when the query succeeds. On failure, the outer Finally's Dispose
                ' still releases the connection.
                scData.Close()
            Finally
                If Not scData Is Nothing Then scData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exItem As Exception
            Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Retrieve a datasets of type "clsDsItemMessage" containing the 
    ''' records in the table "ItemMessage" matching the passed parameters,
    ''' ordered by a comma separated sort string.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsItemMessage
        Dim dsData As clsDsItemMessage
        Dim lstWhere As List(Of String)
        Dim strSQL As String
        Dim scData As SqlClient.SqlConnection
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
            ' Builds the filter exactly as GetDataSet does. The sort is added only after the whole
            ' WHERE clause is complete.
            For Each prmItem As SqlClient.SqlParameter In aspParams
                If Not prmItem.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmItem.ParameterName)
                lstWhere.Add("[" & prmItem.ParameterName.Trim("@"c) & "] = " & prmItem.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' SafeOrderBy runs before the connection opens, so a rejected sort string throws
            ' without contacting the database. Example: "Title DESC, [ID]" gives "... WHERE [ID] =
            ' @ID ORDER BY Title DESC, [ID]".
            strSQL &= " ORDER BY " & SafeOrderBy(strOrderBy)
            scData = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                scData.Open()
                cmdData = New SqlClient.SqlCommand(strSQL, scData)
                Try
                    cmdData.CommandTimeout = 15
                    ' The sort text itself carries no parameters, so only the filter parameters
                    ' are attached.
                    cmdData.Parameters.AddRange(aspParams)
                    adData = New SqlClient.SqlDataAdapter(cmdData)
                    Try
                        dsData = New clsDsItemMessage()
                        adData.Fill(dsData, "ItemMessage")
                    Finally
                        If Not adData Is Nothing Then adData.Dispose()
                    End Try
                Finally
                    If Not cmdData Is Nothing Then cmdData.Dispose()
                End Try
                scData.Close()
            Finally
                If Not scData Is Nothing Then scData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exItem As Exception
            ' The wrapped message carries the text "clsDbItemMessage.GetDataSet" for this method
            ' as well, so errors from the sorted and unsorted forms read alike.
            Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return dsData

    End Function


    ''' <summary>
    ''' Retrieve a datasets of type "clsDsItemMessage" containing all the 
    ''' records matching the search criteria in the table "ItemMessage".
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsItemMessage
        Dim dsData As clsDsItemMessage
        Dim lstWhere As List(Of String)
        Dim strSQL As String
        Dim scData As SqlClient.SqlConnection
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
            ' Only the '@' rule is checked here. The operator for each parameter is chosen from
            ' its value just below.
            For Each prmItem As SqlClient.SqlParameter In aspParams
                If Not prmItem.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmItem.ParameterName)
                ' The runtime type of Value alone decides the operator: a String gives LIKE, and
                ' anything else (a number, Nothing or DBNull) gives "=". No wildcards are added,
                ' so a string such as "Sale" behaves as an exact match, while "Sale%" matches any
                ' title starting with "Sale". Under SQL Server's default null handling, a DBNull
                ' value compared with "=" matches no rows.
                If TypeOf (prmItem.Value) Is String _
                    Then lstWhere.Add("[" & prmItem.ParameterName.Trim("@"c) & "] LIKE " & prmItem.ParameterName) _
                Else lstWhere.Add("[" & prmItem.ParameterName.Trim("@"c) & "] = " & prmItem.ParameterName)
            Next
            ' Example: "@Title" set to "%Sale%" and "@AgeLimit" set to 18 give "WHERE [Title] LIKE
            ' @Title AND [AgeLimit] = @AgeLimit".
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            scData = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                scData.Open()
                cmdData = New SqlClient.SqlCommand(strSQL, scData)
                Try
                    cmdData.CommandTimeout = 15
                    ' Parameters are attached unchanged, so the LIKE pattern is exactly the string
                    ' the caller supplied.
                    cmdData.Parameters.AddRange(aspParams)
                    adData = New SqlClient.SqlDataAdapter(cmdData)
                    Try
                        dsData = New clsDsItemMessage()
                        adData.Fill(dsData, "ItemMessage")
                    Finally
                        If Not adData Is Nothing Then adData.Dispose()
                    End Try
                Finally
                    If Not cmdData Is Nothing Then cmdData.Dispose()
                End Try
                scData.Close()
            Finally
                If Not scData Is Nothing Then scData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exItem As Exception
            Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Retrieve a datasets of type "clsDsItemMessage" containing all the 
    ''' records matching the search criteria in the table "ItemMessage" ordered 
    ''' by a comma separated sort string.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsItemMessage
        Dim dsData As clsDsItemMessage
        Dim lstWhere As List(Of String)
        Dim strSQL As String
        Dim scData As SqlClient.SqlConnection
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
            For Each prmItem As SqlClient.SqlParameter In aspParams
                If Not prmItem.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmItem.ParameterName)
                ' Uses the same operator choice as GetDataSetLike: LIKE for string values and "="
                ' for everything else.
                If TypeOf (prmItem.Value) Is String _
                    Then lstWhere.Add("[" & prmItem.ParameterName.Trim("@"c) & "] LIKE " & prmItem.ParameterName) _
                Else lstWhere.Add("[" & prmItem.ParameterName.Trim("@"c) & "] = " & prmItem.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' The ORDER BY follows the LIKE and "=" predicates. With no parameters, this returns
            ' the whole table in the requested order.
            strSQL &= " ORDER BY " & SafeOrderBy(strOrderBy)
            scData = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                scData.Open()
                cmdData = New SqlClient.SqlCommand(strSQL, scData)
                Try
                    cmdData.CommandTimeout = 15
                    cmdData.Parameters.AddRange(aspParams)
                    adData = New SqlClient.SqlDataAdapter(cmdData)
                    Try
                        dsData = New clsDsItemMessage()
                        adData.Fill(dsData, "ItemMessage")
                    Finally
                        If Not adData Is Nothing Then adData.Dispose()
                    End Try
                Finally
                    If Not cmdData Is Nothing Then cmdData.Dispose()
                End Try
                scData.Close()
            Finally
                If Not scData Is Nothing Then scData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exItem As Exception
            Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Retrieve a datasets of type "clsDsItemMessage" contain the 
    ''' record for the passed primary key in the table "ItemMessage".
    ''' </summary>
    Friend Shared Function GetDataSet( _
        ByVal intID As Int32) As clsDsItemMessage
        Dim dsData As clsDsItemMessage
        Dim strSQL As String
        Dim scData As SqlClient.SqlConnection
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter

        Try
            ' The query text is fixed and has a single parameter, so neither the '@' checks nor
            ' SafeOrderBy are needed.
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]" & _
                " WHERE [ID] = @ID"
            scData = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                scData.Open()
                cmdData = New SqlClient.SqlCommand(strSQL, scData)
                Try
                    cmdData.CommandTimeout = 15
                    ' The Int32 value is sent as the "@ID" parameter. When no row has that ID, the
                    ' dataset is still returned, with an empty ItemMessage table.
                    cmdData.Parameters.AddWithValue("@ID", intID)
                    adData = New SqlClient.SqlDataAdapter(cmdData)
                    Try
                        dsData = New clsDsItemMessage()
                        adData.Fill(dsData, "ItemMessage")
                    Finally
                        If Not adData Is Nothing Then adData.Dispose()
                    End Try
                Finally
                    If Not cmdData Is Nothing Then cmdData.Dispose()
                End Try
                scData.Close()
            Finally
                If Not scData Is Nothing Then scData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exItem As Exception
            Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Retrieve a datasets of type "clsDsItemMessage" containing the 
    ''' record for the passed primary key in the table "ItemMessage" sorted by a comma separated string.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal intID As Int32) As clsDsItemMessage
        Dim dsData As clsDsItemMessage
        Dim strSQL As String
        Dim scData As SqlClient.SqlConnection
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter

        Try
            ' The sort string is validated while the text is built, before the connection opens.
            ' Because the filter is a single ID, the ordering matters only when several rows share
            ' that ID.
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]" & _
                " WHERE [ID] = @ID" & _
                " ORDER BY " & SafeOrderBy(strOrderBy)
            scData = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                scData.Open()
                cmdData = New SqlClient.SqlCommand(strSQL, scData)
                Try
                    cmdData.CommandTimeout = 15
                    cmdData.Parameters.AddWithValue("@ID", intID)
                    adData = New SqlClient.SqlDataAdapter(cmdData)
                    Try
                        dsData = New clsDsItemMessage()
                        adData.Fill(dsData, "ItemMessage")
                    Finally
                        If Not adData Is Nothing Then adData.Dispose()
                    End Try
                Finally
                    If Not cmdData Is Nothing Then cmdData.Dispose()
                End Try
                scData.Close()
            Finally
                If Not scData Is Nothing Then scData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exItem As Exception
            Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Reject sort strings containing anything other than column names,
    ''' brackets, commas, dots and spaces.
    ''' </summary>
    Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
        ' The pattern accepts a comma-separated list of names, matched case-insensitively. Each
        ' name may be bracketed (letters, digits, underscores and spaces) or dotted, and may be
        ' followed by ASC or DESC. Example: "t.[Title] desc, ID" passes, while "LEN(Title)" and
        ' "Title;" fail, because parentheses and semicolons are outside the pattern. A rejection
        ' throws an ApplicationException, which the calling method's Catch wraps again.
        If Not String.IsNullOrEmpty(strOrderBy) AndAlso _
            Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") _
            Then Throw New ApplicationException("Invalid sort string: " & strOrderBy)
        ' A non-empty string is returned as given; the check only accepts or rejects and never
        ' quotes or rewrites it. A null or empty string becomes a constant sort key, so the
        ' ORDER BY stays valid and rows come back unsorted.
        If String.IsNullOrEmpty(strOrderBy) Then Return "(SELECT NULL)"
        Return strOrderBy
    End Function

#End Region

#Region "GetRecord"

    ''' <summary>
    ''' Retrieve a datasets of type "clsDsItemMessage" contain the 
    ''' record for the passed primary key in the table "ItemMessage".
    ''' </summary>
    Friend Shared Function GetRecord( _
        ByVal intID As Int32) As clsDsItemMessage
        Dim dsData As clsDsItemMessage
        Dim strSQL As String
        Dim scData As SqlClient.SqlConnection
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter

        Try
            ' Uses the same query and parameter as GetDataSet(intID). Only the method name in the
            ' wrapped error message differs.
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]" & _
                " WHERE [ID] = @ID"
            scData = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                scData.Open()
                cmdData = New SqlClient.SqlCommand(strSQL, scData)
                Try
                    cmdData.CommandTimeout = 15
                    ' Sent as a parameter, so the ID never becomes part of the SQL text.
                    cmdData.Parameters.AddWithValue("@ID", intID)
                    adData = New SqlClient.SqlDataAdapter(cmdData)
                    Try
                        dsData = New clsDsItemMessage()
                        adData.Fill(dsData, "ItemMessage")
                    Finally
                        If Not adData Is Nothing Then adData.Dispose()
                    End Try
                Finally
                    If Not cmdData Is Nothing Then cmdData.Dispose()
                End Try
                scData.Close()
            Finally
                If Not scData Is Nothing Then scData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exItem As Exception
            Throw New ApplicationException("clsDbItemMessage.GetRecord: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return dsData

    End Function


    ''' <summary>
    ''' Retrieve a datasets of type "clsDsItemMessage" filtered using named parameters in the table "ItemMessage".
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsItemMessage
        Dim dsData As clsDsItemMessage
        Dim lstWhere As List(Of String)
        Dim strSQL As String
        Dim scData As SqlClient.SqlConnection
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
            ' Filters the same way as GetDataSet: every parameter must start with '@' and must
            ' match by equality.
            For Each prmItem As SqlClient.SqlParameter In aspParams
                If Not prmItem.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmItem.ParameterName)
                lstWhere.Add("[" & prmItem.ParameterName.Trim("@"c) & "] = " & prmItem.ParameterName)
            Next
            ' Nothing limits the result to one row. The dataset holds every row that matches all
            ' the predicates, or every row in the table when no parameters are passed.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            scData = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                scData.Open()
                cmdData = New SqlClient.SqlCommand(strSQL, scData)
                Try
                    cmdData.CommandTimeout = 15
                    cmdData.Parameters.AddRange(aspParams)
                    adData = New SqlClient.SqlDataAdapter(cmdData)
                    Try
                        dsData = New clsDsItemMessage()
                        adData.Fill(dsData, "ItemMessage")
                    Finally
                        If Not adData Is Nothing Then adData.Dispose()
                    End Try
                Finally
                    If Not cmdData Is Nothing Then cmdData.Dispose()
                End Try
                scData.Close()
            Finally
                If Not scData Is Nothing Then scData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exItem As Exception
            Throw New ApplicationException("clsDbItemMessage.GetRecord: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Retrieve a datasets of type "clsDsItemMessage" filtered using named parameters in the table "ItemMessage".
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsItemMessage
        Dim dsData As clsDsItemMessage
        Dim lstWhere As List(Of String)
        Dim strSQL As String
        Dim scData As SqlClient.SqlConnection
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
            For Each prmItem As SqlClient.SqlParameter In aspParams
                If Not prmItem.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmItem.ParameterName)
                ' String values use LIKE and all other values use "=", as in GetDataSetLike. Any
                ' wildcards must already be in the caller's string.
                If TypeOf (prmItem.Value) Is String _
                    Then lstWhere.Add("[" & prmItem.ParameterName.Trim("@"c) & "] LIKE " & prmItem.ParameterName) _
                Else lstWhere.Add("[" & prmItem.ParameterName.Trim("@"c) & "] = " & prmItem.ParameterName)
            Next
            ' An empty ParamArray leaves the query unfiltered, so the whole table is loaded.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            scData = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                scData.Open()
                cmdData = New SqlClient.SqlCommand(strSQL, scData)
                Try
                    cmdData.CommandTimeout = 15
                    cmdData.Parameters.AddRange(aspParams)
                    adData = New SqlClient.SqlDataAdapter(cmdData)
                    Try
                        dsData = New clsDsItemMessage()
                        adData.Fill(dsData, "ItemMessage")
                    Finally
                        If Not adData Is Nothing Then adData.Dispose()
                    End Try
                Finally
                    If Not cmdData Is Nothing Then cmdData.Dispose()
                End Try
                scData.Close()
            Finally
                If Not scData Is Nothing Then scData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exItem As Exception
            Throw New ApplicationException("clsDbItemMessage.GetRecord: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return dsData

    End Function

#End Region

#Region "GetDataRow"

    ''' <summary>
    ''' Retrieve a clsDrItemMessage object representing the first data row in
    ''' the table "ItemMessage" using the passed open connection.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrItemMessage
        ' Stays Nothing when the query returns no rows, which is how callers learn that nothing
        ' was found.
        Dim drAnswer As clsDrItemMessage = Nothing
        Dim strSQL As String
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter
        Dim dtData As clsDtItemMessage

        Try
            ' There is no WHERE or ORDER BY, so the whole table is read and "first" means
            ' whichever row the server returns first.
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
            ' The command uses the caller's connection and never opens, closes or disposes it. If
            ' that connection is closed, Fill opens it and closes it again. No transaction is set
            ' on the command, so SqlClient refuses to run it while the connection has a pending
            ' local transaction.
            cmdData = New SqlClient.SqlCommand(strSQL, scConnection)
            Try
                cmdData.CommandTimeout = 15
                adData = New SqlClient.SqlDataAdapter(cmdData)
                Try
                    dtData = New clsDtItemMessage()
                    Try
                        ' Fills the typed table directly, without a dataset, so the rows come from
                        ' the ItemMessage typed table.
                        adData.Fill(dtData)
                        ' DirectCast throws if the typed table holds rows of any other type, and
                        ' the Catch wraps that error as well.
                        If dtData.Rows.Count > 0 Then drAnswer = DirectCast(dtData.Rows(0), clsDrItemMessage)
                    Finally
                        If Not dtData Is Nothing Then dtData.Dispose()
                    End Try
                Finally
                    If Not adData Is Nothing Then adData.Dispose()
                End Try
            Finally
                If Not cmdData Is Nothing Then cmdData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            ' Only the dataset methods wrap a connection of their own. Here, an error from the
            ' caller's connection is wrapped the same way.
            Throw
        Catch exItem As Exception
            Throw New ApplicationException("clsDbItemMessage.GetDataRow: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return drAnswer

    End Function


    ''' <summary>
    ''' Retrieve a clsDrItemMessage object representing the first data row in
    ''' the table "ItemMessage" matching the passed parameters, using the 
    ''' passed open connection.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrItemMessage
        Dim drAnswer As clsDrItemMessage = Nothing
        Dim lstWhere As List(Of String)
        Dim strSQL As String
        Dim cmdData As SqlClient.SqlCommand
        Dim adData As SqlClient.SqlDataAdapter
        Dim dtData As clsDtItemMessage

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
            ' Builds the filter as GetDataSet does: each "@Name" becomes "[Name] = @Name". A name
            ' without '@' throws before the command is created.
            For Each prmItem As SqlClient.SqlParameter In aspParams
                If Not prmItem.ParameterName.StartsWith("@") _
                    Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmItem.ParameterName)
                lstWhere.Add("[" & prmItem.ParameterName.Trim("@"c) & "] = " & prmItem.ParameterName)
            Next
            ' With no parameters, this overload sends the same query as the one above.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            cmdData = New SqlClient.SqlCommand(strSQL, scConnection)
            Try
                cmdData.CommandTimeout = 15
                ' The caller's parameter objects join this command's collection, so the same
                ' objects cannot be passed to another call.
                cmdData.Parameters.AddRange(aspParams)
                adData = New SqlClient.SqlDataAdapter(cmdData)
                Try
                    dtData = New clsDtItemMessage()
                    Try
                        adData.Fill(dtData)
                        ' Of possibly many matching rows, only the first one returned is kept and
                        ' the rest are discarded. The result is Nothing when no row matches.
                        If dtData.Rows.Count > 0 Then drAnswer = DirectCast(dtData.Rows(0), clsDrItemMessage)
                    Finally
                        If Not dtData Is Nothing Then dtData.Dispose()
                    End Try
                Finally
                    If Not adData Is Nothing Then adData.Dispose()
                End Try
            Finally
                If Not cmdData Is Nothing Then cmdData.Dispose()
            End Try
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exItem As Exception
            ' Errors from building the filter, running the query and casting the row all arrive
            ' here and carry this method's name.
            Throw New ApplicationException("clsDbItemMessage.GetDataRow: Error retrieving data from table """ & _
                "ItemMessage" & """: " & exItem.Message, exItem)
        End Try

        Return drAnswer

    End Function

#End Region

End Class
