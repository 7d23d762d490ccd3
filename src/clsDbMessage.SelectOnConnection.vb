Partial Friend NotInheritable Class clsDbMessage

#Region " Select Data "

    ' *****************************************************************************
    ' Procedure: GetDataRow
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDrMessage" object containing data from a single
    '            table row as selected from the database.
    ' Notes    : Returns Nothing if no matching record is found.
    ' *****************************************************************************
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
                                                ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDbMessage.clsDrMessage
        Dim dr As clsDbMessage.clsDrMessage = Nothing
        Try
            Dim alParamFields As New List(Of String)
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"
            ' Build a WHERE clause based on the given parameters.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Without the leading '@', SQL Server would read the right-hand placeholder as a
                ' column name. This exception is raised inside the Try, so callers receive it
                ' wrapped in the ApplicationException from the handler below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                ' The parameter name doubles as the column name, so "@ToCashierID" gives
                ' "[ToCashierID] = @ToCashierID". Trim removes '@' from both ends, so the part
                ' after '@' must be spelled exactly as a column of [Message].
                alParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next spParam
            ' With no parameters, no WHERE is added and every row in [Message] is read. This
            ' method then returns the first of those rows.
            If alParamFields.Count > 0 Then
                ' Conditions are joined with AND, so a row must satisfy all of them. For example,
                ' @FromCashierID and @StoreID give "WHERE [FromCashierID] = @FromCashierID AND
                ' [StoreID] = @StoreID".
                strSql &= " WHERE " & Join(alParamFields.ToArray, " AND ")
            End If
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                ' This timeout is fifteen seconds, not the SqlCommand default of thirty. A slower
                ' query raises a SqlException, which the handler below wraps.
                cmd.CommandTimeout = 15
                ' AddRange attaches the caller's own SqlParameter objects to this command. A
                ' parameter that already belongs to another command's collection makes this call
                ' throw, so each call needs fresh parameter objects.
                cmd.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Using dt As New clsDbMessage.clsDtMessage
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards. A connection that was already open is left open.
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' Only the first row is kept when several rows match. The query has no
                            ' ORDER BY, so which row comes first is not fixed. The cast relies on
                            ' clsDtMessage producing clsDrMessage rows; any other row type throws
                            ' InvalidCastException, which the handler below wraps.
                            dr = DirectCast(dt.Rows(0), clsDbMessage.clsDrMessage)
                        End If
                    End Using ' dt
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            ' The abort is rethrown on its own, so it is not turned into an ApplicationException
            ' by the general handler that follows.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException. Its message is also appended, for
            ' logs that show only the outer text.
            Throw New ApplicationException( _
                "clsDbMessage.GetDataRow: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return dr
    End Function ' GetDataRow

    ' *****************************************************************************
    ' Procedure: GetDataRowLike
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDrMessage" object containing data from a single
    '            table row as selected from the database.
    ' Notes    : Returns Nothing if no matching record is found.
    '
    '            Any string value passed into the routine will return
    '            records "LIKE" the value given, containing the search
    '            value at any point in the field.
    ' *****************************************************************************
    Friend Overloads Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, _
                                                    ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDbMessage.clsDrMessage
        Dim dr As clsDbMessage.clsDrMessage = Nothing
        Try
            Dim alParamFields As New List(Of String)
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"
            ' Build a WHERE clause based on the given parameters.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                ' Only values whose runtime type is String use LIKE, while numbers, dates, DBNull
                ' and Nothing still use "=". The value is used as the pattern exactly as given, so
                ' any wildcards must be in it. "%lunch%" matches any value containing "lunch",
                ' while "lunch" alone matches only that whole value.
                If TypeOf (spParam.Value) Is String Then
                    alParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & _
                        "] LIKE " & spParam.ParameterName)
                Else
                    alParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & _
                        "] = " & spParam.ParameterName)
                End If
            Next spParam
            If alParamFields.Count > 0 Then
                strSql &= " WHERE " & Join(alParamFields.ToArray, " AND ")
            End If
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Using dt As New clsDbMessage.clsDtMessage
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' As in GetDataRow, only the first match is kept, and its position is
                            ' not fixed because there is no ORDER BY. With no parameters, this is
                            ' the first row of the whole table.
                            dr = DirectCast(dt.Rows(0), clsDbMessage.clsDrMessage)
                        End If
                    End Using ' dt
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataRow: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return dr
    End Function ' GetDataRowLike

    ' *****************************************************************************
    ' Procedure: GetDataRow
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDrMessage" object containing data from a single
    '            table row as selected from the database.
    ' Notes    : Returns Nothing if no matching record is found.
    ' *****************************************************************************
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
                                      ByVal intID As Integer) As clsDbMessage.clsDrMessage
        Dim dr As clsDbMessage.clsDrMessage = Nothing
        Try
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] WHERE [ID] = @ID"
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Using dt As New clsDbMessage.clsDtMessage
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            dr = DirectCast(dt.Rows(0), clsDbMessage.clsDrMessage)
                        End If
                    End Using ' dt
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataRow: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        ' Returns Nothing when no row has this ID.
        Return dr
    End Function ' GetDataRow

    ' *****************************************************************************
    ' Procedure: GetDataTable
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDtMessage" object containing data from multiple
    '            table rows as selected from the database.
    ' Notes    : No error is thrown if no matching records are found.
    ' *****************************************************************************
    Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDbMessage.clsDtMessage
        Dim dt As clsDbMessage.clsDtMessage
        Try
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    dt = New clsDbMessage.clsDtMessage
                    da.Fill(dt)
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataTable: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        ' An empty table is returned, not Nothing, when [Message] has no rows. If Fill fails,
        ' control leaves through the handlers, so an unassigned dt is never returned.
        Return dt
    End Function ' GetDataTable

    ' *****************************************************************************
    ' Procedure: GetDataTableSort
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDtMessage" object containing data from multiple
    '            table rows as selected from the database.
    ' Notes    : No error is thrown if no matching records are found.
    ' *****************************************************************************
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                    ByVal scConnection As SqlClient.SqlConnection) As clsDbMessage.clsDtMessage
        Dim dt As clsDbMessage.clsDtMessage
        Try
            ' CheckOrderBy runs while this text is built. A rejected clause therefore throws
            ' before any command is created and reaches the caller wrapped by the handler below.
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]" & _
                ", [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]" & _
                " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    dt = New clsDbMessage.clsDtMessage
                    da.Fill(dt)
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataTable: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return dt
    End Function ' GetDataTableSort

    ' *****************************************************************************
    ' Procedure: GetDataTable
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDtMessage" object containing data from multiple
    '            table rows as selected from the database.
    ' Notes    : No error is thrown if no matching records are found.
    ' *****************************************************************************
    Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                                                  ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDbMessage.clsDtMessage
        Dim dt As clsDbMessage.clsDtMessage
        Try
            Dim alParamFields As New List(Of String)
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                alParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next spParam
            If alParamFields.Count > 0 Then
                strSql &= " WHERE " & Join(alParamFields.ToArray, " AND ")
            End If
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    dt = New clsDbMessage.clsDtMessage
                    da.Fill(dt)
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataTable: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return dt
    End Function ' GetDataTable

    ' *****************************************************************************
    ' Procedure: GetDataTableSort
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDtMessage" object containing data from multiple
    '            table rows as selected from the database.
    ' Notes    : No error is thrown if no matching records are found.
    ' *****************************************************************************
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                    ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDbMessage.clsDtMessage
        Dim dt As clsDbMessage.clsDtMessage
        Try
            Dim alParamFields As New List(Of String)
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                alParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next spParam
            If alParamFields.Count > 0 Then
                strSql &= " WHERE " & Join(alParamFields.ToArray, " AND ")
            End If
            ' ORDER BY must follow WHERE in T-SQL, so it is appended only after the filter is
            ' complete. An empty parameter list still gets a sort over all rows.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    dt = New clsDbMessage.clsDtMessage
                    da.Fill(dt)
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataTable: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return dt
    End Function ' GetDataTableSort

    ' *****************************************************************************
    ' Procedure: GetDataTableLike
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDtMessage" object containing data from multiple
    '            table rows as selected from the database.
    ' Notes    : No error is thrown if no matching records are found.
    '
    '            Any string value passed into the routine will return
    '            records "LIKE" the value given, containing the search
    '            value at any point in the field.
    ' *****************************************************************************
    Friend Overloads Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
                        ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDbMessage.clsDtMessage
        Dim dt As clsDbMessage.clsDtMessage
        Try
            Dim alParamFields As New List(Of String)
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                ' Same rule as GetDataRowLike: only String values become LIKE patterns, and they
                ' are used exactly as given, wildcards included. All other values are compared
                ' with "=".
                If TypeOf (spParam.Value) Is String Then
                    alParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & _
                        "] LIKE " & spParam.ParameterName)
                Else
                    alParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & _
                        "] = " & spParam.ParameterName)
                End If
            Next spParam
            If alParamFields.Count > 0 Then
                strSql &= " WHERE " & Join(alParamFields.ToArray, " AND ")
            End If
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    dt = New clsDbMessage.clsDtMessage
                    da.Fill(dt)
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataTable: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return dt
    End Function ' GetDataTableLike

    ' *****************************************************************************
    ' Procedure: GetDataTableLikeSort
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDtMessage" object containing data from multiple
    '            table rows as selected from the database.
    ' Notes    : No error is thrown if no matching records are found.
    '
    '            Any string value passed into the routine will return
    '            records "LIKE" the value given, containing the search
    '            value at any point in the field.
    ' *****************************************************************************
    Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDbMessage.clsDtMessage
        Dim dt As clsDbMessage.clsDtMessage
        Try
            Dim alParamFields As New List(Of String)
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                ' String values become LIKE patterns and all others use "=". The sort is appended
                ' after this loop, so the filter still comes first.
                If TypeOf (spParam.Value) Is String Then
                    alParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & _
                        "] LIKE " & spParam.ParameterName)
                Else
                    alParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & _
                        "] = " & spParam.ParameterName)
                End If
            Next spParam
            If alParamFields.Count > 0 Then
                strSql &= " WHERE " & Join(alParamFields.ToArray, " AND ")
            End If
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    dt = New clsDbMessage.clsDtMessage
                    da.Fill(dt)
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataTable: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return dt
    End Function ' GetDataTableLikeSort

    ' *****************************************************************************
    ' Procedure: GetDataTable
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDtMessage" object containing data from multiple
    '            table rows as selected from the database.
    ' Notes    : No error is thrown if no matching records are found.
    ' *****************************************************************************
    Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                                                  ByVal intID As Integer) As clsDbMessage.clsDtMessage
        Dim dt As clsDbMessage.clsDtMessage
        Try
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] WHERE [ID] = @ID"
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    dt = New clsDbMessage.clsDtMessage
                    da.Fill(dt)
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataTable: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return dt
    End Function ' GetDataTable

    ' *****************************************************************************
    ' Procedure: GetDataTableSort
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDtMessage" object containing data from multiple
    '            table rows as selected from the database.
    ' Notes    : No error is thrown if no matching records are found.
    ' *****************************************************************************
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlClient.SqlConnection, _
                                          ByVal intID As Integer) As clsDbMessage.clsDtMessage
        Dim dt As clsDbMessage.clsDtMessage
        Try
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]" & _
                ", [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] WHERE" & _
                " [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    dt = New clsDbMessage.clsDtMessage
                    da.Fill(dt)
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataTable: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return dt
    End Function ' GetDataTableSort

    ' *****************************************************************************
    ' Procedure: GetDataSet
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDsMessage" object containing data from multiple
    '            table rows as selected from the database.
    ' Notes    : No error is thrown if no matching records are found.
    ' *****************************************************************************
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsMessage
        Dim ds As clsDsMessage
        Try
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    ds = New clsDsMessage
                    ' With the table name "Message", the rows go into the DataSet table of that
                    ' name. Without a name, Fill would load a table called "Table".
                    da.Fill(ds, "Message")
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataSet: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return ds
    End Function ' GetDataSet

    ' *****************************************************************************
    ' Procedure: GetDataSetSort
    ' Overloads: Friend Shared
    ' Purpose  : Returns a "clsDsMessage" object containing data from multiple
    '            table rows as selected from the database.
    ' Notes    : No error is thrown if no matching records are found.
    ' *****************************************************************************
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                    ByVal scConnection As SqlClient.SqlConnection) As clsDsMessage
        Dim ds As clsDsMessage
        Try
            Dim strSql As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent]" & _
                ", [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    ds = New clsDsMessage
                    ' Same mapping as GetDataSet. The rows land in the "Message" table in the
                    ' order given by the checked ORDER BY clause.
                    da.Fill(ds, "Message")
                End Using ' da
            End Using ' cmd
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbMessage.GetDataSet: Error retrieving data from table " & _
                """Message"": " & ex.Message, ex)
        End Try
        Return ds
    End Function ' GetDataSetSort

    ' *****************************************************************************
    ' Procedure: CheckOrderBy
    ' Purpose  : Accepts an ORDER BY list made only of column names, each
    '            optionally followed by ASC or DESC, and rejects anything else.
    ' *****************************************************************************
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' ORDER BY cannot take a SQL parameter, so the clause is spliced into the command text and
        ' this pattern is the only check on it. Each item is a plain or bracketed name with at
        ' most one prefix, such as "m.[ID]". It may be followed by ASC or DESC in any letter case.
        Const strColumn As String = "(\[\w+\]|\w+)(\.(\[\w+\]|\w+))?(\s+(ASC|DESC))?"
        ' Nothing, an empty string and a string of only spaces all fail, because every item needs
        ' at least one word character. "[DateSent] DESC, Title" passes, while "Title; x",
        ' "LEN(Title)" and "Title DESC DESC" fail.
        If strOrderBy Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
                "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", _
                Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        ' The clause is returned exactly as given, spacing and brackets included. It is not
        ' trimmed or rebuilt.
        Return strOrderBy
    End Function ' CheckOrderBy

#End Region ' Select Data

End Class ' clsDbMessage
