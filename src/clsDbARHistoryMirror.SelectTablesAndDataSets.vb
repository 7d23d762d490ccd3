' Reads rows of the ARHistoryMirror table into the strongly typed clsDtARHistoryMirror table or
' clsDsARHistoryMirror data set, selecting the same nine columns in every query method. Each query
' method opens its own connection from Settings.RmsConnectionString and runs one SELECT with a
' 15-second timeout through a SqlDataAdapter. The connection, command and adapter are disposed
' before the method returns, so calls share no connection state. Parameter overloads turn each
' SqlParameter name into a WHERE test joined by AND, Like overloads test string values with LIKE,
' and Sort overloads append an ORDER BY list that CheckOrderBy must accept first. Any failure
' except a thread abort reaches the caller as an ApplicationException wrapping the original error.
Partial Friend NotInheritable Class clsDbARHistoryMirror

    'get multiple records as data table

    Friend Shared Function GetDataTable() As clsDtARHistoryMirror

        'set up SQL statement
        Const cstrSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
         ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

        ' Unfiltered and unsorted: the constant statement returns every row of the table, in
        ' whatever order the server chooses.
        Try

            'open connection
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' A new connection is opened for each call; the Using block disposes it even when
                ' Open, the command or Fill throws.
                oConn.Open()

                'set up command and parameters
                Using oCmd As New SqlClient.SqlCommand(cstrSQL, oConn)
                    ' The fifteen-second limit is set on the command that the adapter runs for
                    ' Fill; a slower query fails with a timeout, which the catch below wraps.
                    oCmd.CommandTimeout = 15

                    'set up adaptor and fill data table
                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        ' Assigning the function name sets the return value; the adapter fills
                        ' this typed table, matching result columns to its columns by name.
                        GetDataTable = New clsDtARHistoryMirror
                        oDap.Fill(GetDataTable)
                    End Using
                End Using

                'close connection
                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore as data load run aborted
            Throw

        Catch ex As Exception
            ' Every other error is wrapped with the original kept as InnerException and its
            ' message appended, so callers get one exception type that names the table.
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'get multiple records as data table

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtARHistoryMirror

        ' CheckOrderBy runs inside the Try, so a rejected sort list reaches the caller as an
        ' ApplicationException whose InnerException is the ArgumentException.
        Try

            'set up SQL statement
            Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
             ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror] ORDER BY " & CheckOrderBy(strOrderBy)

            'open connection
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                oConn.Open()

                'set up command and parameters
                Using oCmd As New SqlClient.SqlCommand(strSQL, oConn)
                    oCmd.CommandTimeout = 15

                    'set up adaptor and fill data table
                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        GetDataTableSort = New clsDtARHistoryMirror
                        ' The caller's ORDER BY text is concatenated exactly as passed once
                        ' CheckOrderBy has accepted it, so rows arrive in that order.
                        oDap.Fill(GetDataTableSort)
                    End Using
                End Using

                'close connection
                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore as data load run aborted
            Throw

        Catch ex As Exception
            ' Sort validation failures also end up here, because ArgumentException is caught as an
            ' Exception.
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'get multiple records as strongly typed data table

    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtARHistoryMirror

        ' When called with no arguments the array is empty, no WHERE clause is added, and the
        ' whole table is returned just as by the parameterless overload.
        Try

            'turn array to list and chack parameter names
            Dim oParams As New List(Of String)
            ' Each parameter supplies both the column and the value: its name without the '@' is
            ' the column that gets tested.
            For Each oParam As SqlClient.SqlParameter In aspParams
                ' Names must start with '@' because the same text becomes the SQL placeholder;
                ' this throw is inside the Try, so it arrives wrapped in a second
                ' ApplicationException.
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                ' Trim removes '@' from both ends of the name; for example '@StoreID' becomes the
                ' test [StoreID] = @StoreID.
                oParams.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            Next

            'set up SQL statement
            Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
             ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            ' With @StoreID and @IsProcessed the statement ends WHERE [StoreID] = @StoreID AND
            ' [IsProcessed] = @IsProcessed, so a row must pass every test to be returned.
            If oParams.Count > 0 Then strSQL &= " WHERE " & Join(oParams.ToArray, " AND ")

            'OK, do it
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                oConn.Open()

                Using oCmd As New SqlClient.SqlCommand(strSQL, oConn)
                    oCmd.CommandTimeout = 15
                    ' The values travel as real parameters, not as text in the statement; ADO.NET
                    ' lets a SqlParameter belong to only one command's collection at a time, so
                    ' the caller's instances become attached to this command.
                    oCmd.Parameters.AddRange(aspParams)

                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        GetDataTable = New clsDtARHistoryMirror
                        ' If no rows match, Fill adds none and the method returns an empty typed
                        ' table, not Nothing.
                        oDap.Fill(GetDataTable)
                    End Using
                End Using

                ' The connection is closed explicitly on success; on an exception the enclosing
                ' Using still disposes it.
                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as is rather than wrapped, so callers still see a
            ' ThreadAbortException when a load run is aborted.
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'get multiple records ordered by parameter as strongly typed data table

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String _
     , ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtARHistoryMirror

        ' Filtering and sorting are combined: the WHERE clause comes from the parameters, then the
        ' ORDER BY list is appended.
        Try

            'turn array to list and chack parameter names
            Dim oParams As New List(Of String)
            For Each oParam As SqlClient.SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                oParams.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            Next

            'set up SQL statement
            Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
             ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If oParams.Count > 0 Then strSQL &= " WHERE " & Join(oParams.ToArray, " AND ")
            ' SQL requires ORDER BY to follow WHERE, so the sort list is appended only after all
            ' the filter tests.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            'OK, do it
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                oConn.Open()

                Using oCmd As New SqlClient.SqlCommand(strSQL, oConn)
                    oCmd.CommandTimeout = 15
                    oCmd.Parameters.AddRange(aspParams)

                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        GetDataTableSort = New clsDtARHistoryMirror
                        oDap.Fill(GetDataTableSort)
                    End Using
                End Using

                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'get multiple records optionally using LIKE as strongly typed data table

    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtARHistoryMirror

        ' This works like the filtered load, except that string values are compared with LIKE
        ' instead of equality.
        Try

            'turn array to list and chack parameter names
            Dim oParams As New List(Of String)
            For Each oParam As SqlClient.SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                ' The choice depends on the runtime type of Value: a String gets LIKE, and
                ' anything else, including Nothing, gets equality.
                If TypeOf oParam.Value Is String Then
                    ' The caller puts any wildcards in the value: '%abc%' matches any text
                    ' containing abc, while 'abc' with no wildcard acts like equality apart from
                    ' LIKE's own special characters such as '_'.
                    oParams.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
                Else
                    ' Numbers, booleans and dates keep exact equality, as in the overloads that do
                    ' not use LIKE.
                    oParams.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                End If
            Next

            'set up SQL statement
            Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
             ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            ' With a string value for @RemoteARID and an integer for @StoreID, the clause reads
            ' WHERE [RemoteARID] LIKE @RemoteARID AND [StoreID] = @StoreID.
            If oParams.Count > 0 Then strSQL &= " WHERE " & Join(oParams.ToArray, " AND ")

            'OK, do it
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                oConn.Open()

                Using oCmd As New SqlClient.SqlCommand(strSQL, oConn)
                    oCmd.CommandTimeout = 15
                    oCmd.Parameters.AddRange(aspParams)

                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        GetDataTableLike = New clsDtARHistoryMirror
                        oDap.Fill(GetDataTableLike)
                    End Using
                End Using

                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'get multiple records optionally using LIKE ordered by parameter as strongly typed data table

    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String _
     , ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtARHistoryMirror

        ' This is LIKE filtering plus a validated ORDER BY, built in that order so the clause
        ' sequence stays valid SQL.
        Try

            'turn array to list and chack parameter names
            Dim oParams As New List(Of String)
            For Each oParam As SqlClient.SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                If TypeOf oParam.Value Is String Then
                    oParams.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
                Else
                    oParams.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                End If
            Next

            'set up SQL statement
            Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
             ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If oParams.Count > 0 Then strSQL &= " WHERE " & Join(oParams.ToArray, " AND ")
            ' An empty or Nothing sort string is rejected by CheckOrderBy, so callers that want no
            ' ordering must use GetDataTableLike instead.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            'OK, do it
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                oConn.Open()

                Using oCmd As New SqlClient.SqlCommand(strSQL, oConn)
                    oCmd.CommandTimeout = 15
                    oCmd.Parameters.AddRange(aspParams)

                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        GetDataTableLikeSort = New clsDtARHistoryMirror
                        oDap.Fill(GetDataTableLikeSort)
                    End Using
                End Using

                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'get multiple records as strongly typed data set

    Friend Shared Function GetDataSet() As clsDsARHistoryMirror

        'set up SQL statement
        Const cstrSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
         ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

        ' The data set loads mirror the table loads but fill a clsDsARHistoryMirror instead of a
        ' bare table.
        Try

            'open connection
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                oConn.Open()

                'set up command and parameters
                Using oCmd As New SqlClient.SqlCommand(cstrSQL, oConn)
                    oCmd.CommandTimeout = 15

                    'set up adaptor and fill data set
                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        GetDataSet = New clsDsARHistoryMirror
                        ' Passing the table name makes the adapter fill the data set's table
                        ' called ARHistoryMirror rather than a table named by the adapter's
                        ' default mapping.
                        oDap.Fill(GetDataSet, "ARHistoryMirror")
                    End Using
                End Using

                'close connection
                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore as data load run aborted
            Throw

        Catch ex As Exception
            ' Errors are wrapped the same way as in the table loads, with the message labelled for
            ' the data set methods.
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'get multiple records as strongly typed data set

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsARHistoryMirror

        ' The sort list is validated inside the Try, as in GetDataTableSort, so a bad list is
        ' wrapped too.
        Try

            'set up SQL statement
            Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
             ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror] ORDER BY " & CheckOrderBy(strOrderBy)

            'open connection
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                oConn.Open()

                'set up command and parameters
                Using oCmd As New SqlClient.SqlCommand(strSQL, oConn)
                    oCmd.CommandTimeout = 15

                    'set up adaptor and fill data set
                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        GetDataSetSort = New clsDsARHistoryMirror
                        oDap.Fill(GetDataSetSort, "ARHistoryMirror")
                    End Using
                End Using

                'close connection
                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore as data load run aborted
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'get multiple records as data set

    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsARHistoryMirror

        Try

            'turn array to list and chack parameter names
            Dim oParams As New List(Of String)
            For Each oParam As SqlClient.SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                ' The WHERE test is built from the parameter name exactly as in the table
                ' overload, so a parameter name must equal a column name.
                oParams.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            Next

            'set up SQL statement
            Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
             ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If oParams.Count > 0 Then strSQL &= " WHERE " & Join(oParams.ToArray, " AND ")

            'OK, do it
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                oConn.Open()

                Using oCmd As New SqlClient.SqlCommand(strSQL, oConn)
                    oCmd.CommandTimeout = 15
                    oCmd.Parameters.AddRange(aspParams)

                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        GetDataSet = New clsDsARHistoryMirror
                        ' Filtering and filling work exactly as in the table overload, but the
                        ' rows go into the named table of the data set.
                        oDap.Fill(GetDataSet, "ARHistoryMirror")
                    End Using
                End Using

                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'get multiple records ordered by parameter as strongly typed data set

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String _
     , ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsARHistoryMirror

        ' The parameters filter the rows and the sort list orders them, both applied in the same
        ' statement before the data set is filled.
        Try

            'turn array to list and chack parameter names
            Dim oParams As New List(Of String)
            For Each oParam As SqlClient.SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                oParams.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            Next

            'set up SQL statement
            Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
             ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If oParams.Count > 0 Then strSQL &= " WHERE " & Join(oParams.ToArray, " AND ")
            ' The sort list is appended after the filters; CheckOrderBy rejects an empty list here
            ' as well.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            'OK, do it
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                oConn.Open()

                Using oCmd As New SqlClient.SqlCommand(strSQL, oConn)
                    oCmd.CommandTimeout = 15
                    oCmd.Parameters.AddRange(aspParams)

                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        GetDataSetSort = New clsDsARHistoryMirror
                        oDap.Fill(GetDataSetSort, "ARHistoryMirror")
                    End Using
                End Using

                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'get multiple records optionally using LIKE as strongly typed data set

    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsARHistoryMirror

        Try

            'turn array to list and chack parameter names
            Dim oParams As New List(Of String)
            For Each oParam As SqlClient.SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                ' The same rule applies: only values whose runtime type is String are compared
                ' with LIKE.
                If TypeOf oParam.Value Is String Then
                    oParams.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
                Else
                    oParams.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                End If
            Next

            'set up SQL statement
            Dim strSQL As String = "SELECT [ID], [StoreID], [LocalARHistoryType]" & _
             ", [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If oParams.Count > 0 Then strSQL &= " WHERE " & Join(oParams.ToArray, " AND ")

            'OK, do it
            Using oConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                oConn.Open()

                Using oCmd As New SqlClient.SqlCommand(strSQL, oConn)
                    oCmd.CommandTimeout = 15
                    oCmd.Parameters.AddRange(aspParams)

                    Using oDap As New SqlClient.SqlDataAdapter(oCmd)
                        GetDataSetLike = New clsDsARHistoryMirror
                        ' Like the other data set loads, the rows land in the ARHistoryMirror
                        ' table of the new data set.
                        oDap.Fill(GetDataSetLike, "ARHistoryMirror")
                    End Using
                End Using

                oConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)

        End Try

    End Function

    'allow only known columns with an optional direction in an ORDER BY list

    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        ' The accepted names are the nine selected columns, and the check below ignores case, so
        ' 'storeid' passes and is sent to the server as written.
        Dim astrColumns() As String = {"ID", "StoreID", "LocalARHistoryType", "RemoteStoreID", "RemoteARID", "RemotePaymentID", "Payment", "IsProcessed", "DBTimeStamp"}
        ' A Nothing list is treated as empty text; splitting it gives one empty part, which has no
        ' words and is rejected, so every Sort method needs at least one column.
        For Each strPart As String In If(strOrderBy, "").Split(","c)
            ' Spaces and tabs separate the words and empty entries are dropped, so ' StoreID
            ' DESC ' yields exactly StoreID and DESC.
            Dim astrWords() As String = strPart.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            ' Each part must be a known column, with or without brackets, optionally followed by
            ' ASC or DESC; 'StoreID DESC, [ID]' passes, 'ID,' fails on its empty second part, and
            ' 'Payment DOWN' fails on the direction.
            If astrWords.Length < 1 OrElse astrWords.Length > 2 _
             OrElse Not astrColumns.Contains(astrWords(0).TrimStart("["c).TrimEnd("]"c), StringComparer.OrdinalIgnoreCase) _
             OrElse (astrWords.Length = 2 AndAlso Not String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) _
              AndAlso Not String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)) Then
                ' The message quotes the whole list; every caller calls this inside its Try, so
                ' the caller sees it wrapped in an ApplicationException.
                Throw New ArgumentException("Invalid sort order: " & strOrderBy)
            End If
        Next
        ' The string is returned unchanged rather than rebuilt from the checked words, so the SQL
        ' receives exactly what the caller passed.
        Return strOrderBy

    End Function

End Class
