' Reads rows of the Cashier table through ADO.NET. Every method selects the same fixed column list
' and differs only in its filter, its sort order and the shape of its result. The filtered
' overloads turn each SqlParameter into one WHERE term named after the parameter and join the
' terms with AND. The Like variants compare string values with LIKE and all other values with =.
' Results come back as a filled clsDsCashier, the first row as a clsDrCashier, or a whole
' clsDtCashier. Any failure other than a thread abort is rethrown wrapped in an
' ApplicationException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbCashier

#Region "Methods - Data Reads"

    ''' <summary>
    ''' Fills a new clsDsCashier, under the table name "Cashier", with the rows that match every
    ''' parameter, using LIKE for string values and = for the rest. The command gets no transaction,
    ''' so this suits a connection with no local transaction pending; ADO.NET refuses to run a
    ''' command without its transaction while one is open. With no parameters, no WHERE clause is
    ''' added and every row is returned.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCashier
        Try
            ' Holds one comparison per parameter; an empty list means the query stays unfiltered.
            Dim aWhereClauses As New List(Of String)
            ' The same 23-column list appears in each method of this file, so a column added or
            ' removed here is needed in all of them to keep the results alike.
            Dim strQuery As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

            ' Assemble WHERE clauses.
            Dim spParam As SqlParameter
            ' The column name comes from the parameter name itself. For example, "@Name" with
            ' value "Jo%" and "@StoreID" with value 3 give "[Name] LIKE @Name AND [StoreID] =
            ' @StoreID". A name that is not a Cashier column only fails on the server, and that
            ' error arrives wrapped.
            For Each spParam In aspParams
                ' This check runs inside the Try block, so its ApplicationException is caught
                ' below and wrapped again, with its message folded into the outer one.
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  spParam.ParameterName)
                ' Only a String value switches to LIKE, and the caller supplies any % or _
                ' wildcards in that value. A value of Nothing or DBNull is not a String, so it
                ' falls to the = branch, which under SQL's default null rules matches no row.
                If TypeOf spParam.Value Is String Then
                    aWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    aWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next

            ' WHERE clause.
            If aWhereClauses.Count > 0 Then _
             strQuery &= " WHERE " & Join(aWhereClauses.ToArray, " AND ")

            ' Create.
            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                ' CommandTimeout is in seconds, so a query running longer than 15 seconds fails
                ' with a SqlException that is wrapped below.
                scmdCommand.CommandTimeout = 15
                ' The caller's own parameter objects are attached to this command. ADO.NET rejects
                ' a parameter that another command's collection already holds, so callers pass
                ' fresh SqlParameter objects on each call.
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdaptor As New SqlDataAdapter(scmdCommand)
                    Dim dsData As New clsDsCashier
                    ' Fill opens the connection if it is closed and restores that state
                    ' afterwards. An already open connection is left open.
                    sdaDataAdaptor.Fill(dsData, "Cashier")
                    Return dsData
                End Using
            End Using

        Catch excError As ThreadAbortException
            ' Rethrown unchanged, so an aborted thread is not reported as a data-read error.
            Throw
        Catch excError As Exception
            ' The original exception is kept as InnerException, and its message is appended to
            ' this one.
            Throw New ApplicationException( _
             "clsDbCashier.GetRecord: Error retrieving data from table " & _
             """Cashier"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty. The query has
    ''' no ORDER BY, so which row comes first is up to the server. stTransaction may be Nothing when
    ''' the connection has no transaction open.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrCashier
        ' Declare variables.
        Dim drReturn As clsDrCashier = Nothing
        Dim strQuery As String
        Try
            ' Build query.
            strQuery = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

            ' Create database command.
            Using scmdCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                With scmdCommand
                    ' Assign command properties.
                    .CommandTimeout = 15

                    ' Create database data adaptor and read data.
                    Using sdaDataAdaptor As New SqlDataAdapter(scmdCommand)
                        ' The working table is disposed once the row has been taken from it. The
                        ' row handed back is still one of this table's rows.
                        Using dtData As New clsDtCashier
                            ' The cast on the next lines relies on clsDtCashier creating
                            ' clsDrCashier rows. Any cast failure is caught and wrapped like every
                            ' other error.
                            sdaDataAdaptor.Fill(dtData)

                            ' Get data row if available.
                            If dtData.Rows.Count > 0 Then _
                             drReturn = DirectCast(dtData.Rows(0), clsDrCashier)
                        End Using
                    End Using
                End With
            End Using
        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbCashier.GetDataRow: Error retrieving data from table " & _
             """Cashier"": " & excError.Message, excError)
        End Try

        ' Return value.
        Return drReturn
    End Function

    ''' <summary>
    ''' Returns the first row that equals every parameter value, or Nothing when none matches.
    ''' Unlike the Like variant, strings here are compared with = as well. With no parameters, the
    ''' first row of the whole table is returned.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrCashier
        Try
            Dim aWhereClauses As New List(Of String)
            Dim drReturn As clsDrCashier = Nothing
            Dim strQuery As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

            ' Assemble WHERE clauses.
            Dim spParam As SqlParameter
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  spParam.ParameterName)
                ' Every term uses =, so a string value containing % is matched literally rather
                ' than as a pattern. Example: "@Number" with "101" gives "[Number] = @Number".
                aWhereClauses.Add( _
                 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                 spParam.ParameterName)
            Next

            ' WHERE clause.
            If aWhereClauses.Count > 0 Then _
             strQuery &= " WHERE " & Join(aWhereClauses.ToArray, " AND ")

            ' Create database command.
            Using scmdCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                With scmdCommand
                    ' Assign command properties.
                    .CommandTimeout = 15
                    ' Assign parameters.
                    .Parameters.AddRange(aspParams)

                    ' Create database data adaptor and read data.
                    Using sdaDataAdaptor As New SqlDataAdapter(scmdCommand)
                        Using dtData As New clsDtCashier
                            sdaDataAdaptor.Fill(dtData)

                            ' Get data row if available.
                            If dtData.Rows.Count > 0 Then _
                             drReturn = DirectCast(dtData.Rows(0), clsDrCashier)
                        End Using
                    End Using
                End With
            End Using

            ' Return value.
            Return drReturn

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbCashier.GetDataRow: Error retrieving data from table " & _
             """Cashier"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Works like the parameterized GetDataRow, except that string values are matched with LIKE.
    ''' Only the first matching row comes back, so a broad pattern such as "%" on a column returns
    ''' an arbitrary single cashier rather than all of them.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrCashier
        Try
            Dim aWhereClauses As New List(Of String)
            Dim drReturn As clsDrCashier = Nothing
            Dim strQuery As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

            ' Assemble WHERE clauses.
            Dim spParam As SqlParameter
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  spParam.ParameterName)
                ' Example: "@EmailAddress" with "%@example.org" matches any address ending in that
                ' text. A string without wildcards matches only the same text.
                If TypeOf spParam.Value Is String Then
                    aWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    aWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next

            ' WHERE clause.
            If aWhereClauses.Count > 0 Then _
             strQuery &= " WHERE " & Join(aWhereClauses.ToArray, " AND ")

            ' Create database command.
            Using scmdCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                With scmdCommand
                    ' Assign command properties.
                    .CommandTimeout = 15
                    ' Assign parameters.
                    .Parameters.AddRange(aspParams)

                    ' Create database data adaptor and read data.
                    Using sdaDataAdaptor As New SqlDataAdapter(scmdCommand)
                        Using dtData As New clsDtCashier
                            sdaDataAdaptor.Fill(dtData)

                            ' Get data row if available.
                            If dtData.Rows.Count > 0 Then _
                             drReturn = DirectCast(dtData.Rows(0), clsDrCashier)
                        End Using
                    End Using
                End With
            End Using

            ' Return value.
            Return drReturn

        Catch excError As ThreadAbortException
            ' A thread abort passes through unwrapped here too, so callers can tell it apart from
            ' a failed read.
            Throw
        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbCashier.GetDataRow: Error retrieving data from table " & _
             """Cashier"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Looks up a single cashier by its ID column. It returns Nothing when no row has that ID, and
    ''' the first row found if more than one does.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrCashier
        ' Declare variables.
        Dim drReturn As clsDrCashier = Nothing
        Dim strQuery As String

        ' The query text is fixed and only the value travels as a parameter, so no parameter-name
        ' checks are needed in this overload.
        Try
            ' Build query.
            strQuery = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID"

            ' Create database command.
            Using scmdCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                ' AddWithValue infers the SQL type from the Integer argument, which binds @ID as
                ' an int. For example, intID = 7 selects the row with [ID] = 7.
                With scmdCommand
                    ' Assign command properties.
                    .CommandTimeout = 15
                    ' Assign parameters.
                    .Parameters.AddWithValue("@ID", intID)

                    ' Create database data adaptor and read data.
                    Using sdaDataAdaptor As New SqlDataAdapter(scmdCommand)
                        Using dtData As New clsDtCashier
                            sdaDataAdaptor.Fill(dtData)

                            ' Get data row if available.
                            If dtData.Rows.Count > 0 Then _
                             drReturn = DirectCast(dtData.Rows(0), clsDrCashier)
                        End Using
                    End Using
                End With
            End Using

        Catch excError As ThreadAbortException
            ' Rethrown unchanged, so an aborted thread is not wrapped as a read error.
            Throw
        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbCashier.GetDataRow: Error retrieving data from table " & _
             """Cashier"": " & excError.Message, excError)
        End Try

        ' Return value.
        Return drReturn
    End Function

    ''' <summary>
    ''' Returns every row of the table in a new clsDtCashier. An empty table yields an empty
    ''' clsDtCashier rather than Nothing, and the row order is whatever the server returns.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtCashier
        ' Declare variables.
        Dim dtReturn As clsDtCashier
        Dim strQuery As String

        Try
            ' Build query.
            strQuery = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

            ' Create database command.
            Using scmdCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                With scmdCommand
                    ' Assign command properties.
                    .CommandTimeout = 15

                    ' Create database data adaptor and read data.
                    Using sdaDataAdaptor As New SqlDataAdapter(scmdCommand)
                        ' The table is created only just before Fill, and it is returned to the
                        ' caller rather than disposed, so the caller owns it.
                        dtReturn = New clsDtCashier
                        sdaDataAdaptor.Fill(dtReturn)
                    End Using
                End With
            End Using

        Catch excError As ThreadAbortException
            ' A thread abort skips the wrapping below.
            Throw
        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbCashier.GetDataTable: Error retrieving data from table " & _
             """Cashier"": " & excError.Message, excError)
        End Try

        ' Return value.
        Return dtReturn
    End Function

    ''' <summary>
    ''' Returns every row sorted by strOrderBy. That text must pass the column-list check before it
    ''' is appended, so a failed check returns nothing and instead surfaces as a wrapped
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtCashier
        ' Declare variables.
        Dim dtReturn As clsDtCashier
        Dim strQuery As String

        ' The order-by text is pasted into the SQL because SQL Server cannot take column names as
        ' parameters. Only a comma-separated list of plain, bracketed or dotted column names, each
        ' optionally followed by ASC or DESC, passes the check below. "[Name] DESC, [Number]" is
        ' accepted, while anything else is refused. An empty string also fails, and Nothing makes
        ' Regex.IsMatch throw, which arrives wrapped below.
        Try
            ' Only column lists may be used for sorting.
            If Not Regex.IsMatch(strOrderBy, "^\s*(?:\w+|\[[\w\s]+\])(?:\.(?:\w+|\[[\w\s]+\]))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\w+|\[[\w\s]+\])(?:\.(?:\w+|\[[\w\s]+\]))*(?:\s+(?:ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then _
             Throw New ApplicationException( _
              "Invalid sort order: " & strOrderBy)

            ' Build query.
            strQuery = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] ORDER BY " & strOrderBy

            ' Create database command.
            Using scmdCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                ' The ORDER BY text was checked before the query was built, so a rejected sort
                ' never reaches the server.
                With scmdCommand
                    ' Assign command properties.
                    .CommandTimeout = 15

                    ' Create database data adaptor and read data.
                    Using sdaDataAdaptor As New SqlDataAdapter(scmdCommand)
                        ' This table is created fresh for each call and returned to the caller,
                        ' who owns it from then on.
                        dtReturn = New clsDtCashier
                        sdaDataAdaptor.Fill(dtReturn)
                    End Using
                End With
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbCashier.GetDataTable: Error retrieving data from table " & _
             """Cashier"": " & excError.Message, excError)
        End Try

        ' Return value.
        Return dtReturn
    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtCashier
        Try
            Dim aWhereClauses As New List(Of String)
            Dim dtReturn As clsDtCashier
            Dim strQuery As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

            ' Assemble WHERE clauses.
            Dim spParam As SqlParameter
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  spParam.ParameterName)
                ' Each term is an equality test, so a string value is compared literally even if
                ' it contains % or _.
                aWhereClauses.Add( _
                 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                 spParam.ParameterName)
            Next

            ' WHERE clause.
            If aWhereClauses.Count > 0 Then _
             strQuery &= " WHERE " & Join(aWhereClauses.ToArray, " AND ")

            ' Create database command.
            Using scmdCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                With scmdCommand
                    ' Assign command properties.
                    .CommandTimeout = 15
                    ' Assign parameters.
                    .Parameters.AddRange(aspParams)

                    ' Create database data adaptor and read data.
                    Using sdaDataAdaptor As New SqlDataAdapter(scmdCommand)
                        ' When nothing matches, Fill leaves the new table empty, and that empty
                        ' table is returned rather than Nothing.
                        dtReturn = New clsDtCashier
                        sdaDataAdaptor.Fill(dtReturn)
                    End Using
                End With
            End Using

            ' Return value.
            Return dtReturn

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbCashier.GetDataTable: Error retrieving data from table " & _
             """Cashier"": " & excError.Message, excError)
        End Try
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtCashier
        Try
            Dim aWhereClauses As New List(Of String)
            Dim dtReturn As clsDtCashier
            Dim strQuery As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

            ' Assemble WHERE clauses.
            Dim spParam As SqlParameter
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  spParam.ParameterName)
                ' The terms are equality only, so this overload has no LIKE matching.
                aWhereClauses.Add( _
                 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                 spParam.ParameterName)
            Next

            ' WHERE clause.
            If aWhereClauses.Count > 0 Then _
             strQuery &= " WHERE " & Join(aWhereClauses.ToArray, " AND ")

            ' Only column lists may be used for sorting.
            If Not Regex.IsMatch(strOrderBy, "^\s*(?:\w+|\[[\w\s]+\])(?:\.(?:\w+|\[[\w\s]+\]))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\w+|\[[\w\s]+\])(?:\.(?:\w+|\[[\w\s]+\]))*(?:\s+(?:ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then _
             Throw New ApplicationException( _
              "Invalid sort order: " & strOrderBy)

            ' This is appended only after the check above, so the WHERE clause, if any, always
            ' comes before ORDER BY.
            strQuery &= " ORDER BY " & strOrderBy

            ' Create database command.
            Using scmdCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                ' A parameter-name error or a rejected sort has already thrown by this point, so
                ' no command is sent for either case.
                With scmdCommand
                    ' Assign command properties.
                    .CommandTimeout = 15
                    ' Assign parameters.
                    .Parameters.AddRange(aspParams)

                    ' Create database data adaptor and read data.
                    Using sdaDataAdaptor As New SqlDataAdapter(scmdCommand)
                        dtReturn = New clsDtCashier
                        sdaDataAdaptor.Fill(dtReturn)
                    End Using
                End With
            End Using

            ' Return value.
            Return dtReturn

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbCashier.GetDataTable: Error retrieving data from table " & _
             """Cashier"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row that matches all the parameters as a new clsDtCashier, using LIKE for
    ''' string values and = for others. This is the table-returning counterpart of GetDataRowLike
    ''' and of GetRecordLike's filter, run on the caller's transaction.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtCashier
        Try
            Dim aWhereClauses As New List(Of String)
            Dim dtReturn As clsDtCashier
            Dim strQuery As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

            ' Assemble WHERE clauses.
            Dim spParam As SqlParameter
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  spParam.ParameterName)
                ' Example: "@Name" with "A%" and "@SecurityLevel" with 2 give "[Name] LIKE @Name
                ' AND [SecurityLevel] = @SecurityLevel", which returns every cashier whose name
                ' starts with A at that level.
                If TypeOf spParam.Value Is String Then
                    aWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    aWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next

            ' WHERE clause.
            If aWhereClauses.Count > 0 Then _
             strQuery &= " WHERE " & Join(aWhereClauses.ToArray, " AND ")

            ' Create database command.
            Using scmdCommand As New SqlCommand(strQuery, scConnection, stTransaction)
                With scmdCommand
                    ' Assign command properties.
                    .CommandTimeout = 15
                    ' Assign parameters.
                    .Parameters.AddRange(aspParams)

                    ' Create database data adaptor and read data.
                    Using sdaDataAdaptor As New SqlDataAdapter(scmdCommand)
                        ' The table is created only after the WHERE clause and parameters are in
                        ' place, and it is handed to the caller rather than disposed.
                        dtReturn = New clsDtCashier
                        sdaDataAdaptor.Fill(dtReturn)
                    End Using
                End With
            End Using

            ' Return value.
            Return dtReturn

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException( _
             "clsDbCashier.GetDataTable: Error retrieving data from table " & _
             """Cashier"": " & excError.Message, excError)
        End Try
    End Function

#End Region

End Class
