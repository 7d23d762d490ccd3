Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

''' <summary>
''' Contains all of the database logic for manipulating the
''' QuoteTenderEntry table within the database.
''' </summary>
Partial Friend NotInheritable Class clsDbQuoteTenderEntry


#Region " Class Methods "

    ''' <summary>
    ''' Fills a typed DataTable directly, while the DataSet variants fill a named table inside a
    ''' DataSet. Any failure, including a rejected parameter name or sort order, comes out as an
    ''' ApplicationException with the original as its inner exception. A ThreadAbortException is
    ''' rethrown unwrapped so its type reaches the caller intact.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtQuoteTenderEntry
        '****************************************************************************************
        'Name:          GetDataTableLikeSort
        'Type:			Shared Function
        'Parameters:	strOrderBy - The fields to sort by.
        '               scConnection - A valid SqlConnection to the database where the required
        '							table is located
        '               aspParams - An array of SqlParameters that contain the data to filter
        '                           the records to be returned by.
        'Purpose:       Retrieves all of the records in the table that match the filter specified
        '               by the aspParams array of SqlParameters. The fields are combined using the
        '               AND SQL statement.
        '               This function acts like GetDataTable except that it uses LIKE rather
        '               than = in the WHERE clause. Only String values use LIKE.
        'Returns:       An ADO.NET DataTable filled with the requested records if successful.
        '****************************************************************************************
        Try
            'Create a list to hold the WHERE clauses for each of the supplied SqlParameters
            Dim aListWHERE As New List(Of String)

            'Generate the basic SELECT statement
            Dim sSQL As String = _
                "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry]"

            'Check each parameter in the array, adding a clause to the aListWHERE for each one.
            For Each spParam As SqlClient.SqlParameter In aspParams
                'All parameters must start with the '@' symbol, which is illegal in a field name, so strip it out. 
                'the resulting name will be the field name in the db!!
                If spParam.ParameterName.StartsWith("@") = False Then
                    ' Every parameter name must begin with '@' because the same name is used
                    ' twice: as the placeholder in the SQL and, with the '@' trimmed off, as the
                    ' bracketed column name. This exception is caught below and wrapped, so
                    ' callers see an ApplicationException whose inner exception carries this
                    ' message.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'This will add a clause to the aListWHERE for the parameter. For strings, it uses the LIKE
                'keyword, and for others it uses the = sign. 
                If TypeOf spParam.Value Is String Then
                    ' The column name comes from the parameter name, and the choice of LIKE comes
                    ' from the runtime type of Value rather than its SqlDbType. For example,
                    ' "@AccountHolder" with Value "A%" becomes "[AccountHolder] LIKE
                    ' @AccountHolder". Wildcards must be inside the value itself, and any %, _ or
                    ' [ in the value acts as a pattern character.
                    aListWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values are compared with "=". A Value of Nothing makes SQL Server
                    ' reject the command as missing this parameter. DBNull.Value is sent as NULL,
                    ' which "=" never matches under the default ANSI_NULLS setting.
                    aListWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'if there are elements in aListWhere, add the WHERE keyword and the clauses to the SELECT statement
            If aListWHERE.Count > 0 Then
                ' Filters are only ever combined with AND. For example, "@OrderID" and "@TenderID"
                ' give " WHERE [OrderID] = @OrderID AND [TenderID] = @TenderID". Called with no
                ' filter arguments, the array is empty, no WHERE is added and every row in the
                ' table is returned.
                sSQL &= " WHERE " & String.Join(" AND ", aListWHERE.ToArray)
            End If

            'Only field names, brackets, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' If() turns a Nothing sort order into "", and the + in the pattern needs at least
                ' one character, so a Nothing or empty order throws here instead of producing a
                ' bare ORDER BY. Letters, digits, underscores, brackets, whitespace, commas and
                ' dots pass, so "[OrderID] DESC, [ID]" is accepted. Any quote, semicolon,
                ' parenthesis or dash is rejected. This check runs after the WHERE loop, so a bad
                ' parameter name is reported before a bad sort order.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'add the ORDER BY statement to the SELECT statement
            sSQL &= " ORDER BY " & strOrderBy

            'Create the Command object, passing in the SQL string and the connection object
            Using scmGet As New SqlCommand(sSQL, scConnection)
                ' The caller's SqlParameter objects are added to this command's collection. A
                ' parameter already held by another command's collection is rejected with an
                ' ArgumentException, so each call needs its own parameter objects.
                With scmGet
                    'Set the query timeout for the command to 15 seconds
                    .CommandTimeout = 15

                    'Add the supplied SqlParameters array to the command's Parameters collection
                    .Parameters.AddRange(aspParams)

                    'Create a DataAdapter to run the command and fill the DataTable
                    Using sdaGet As New SqlDataAdapter(scmGet)

                        'Create the DataTable to hold the retrieved records
                        Dim dtTemp As New clsDtQuoteTenderEntry
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards; an already open connection is left open. When no rows match,
                        ' the result is an empty table, not Nothing.
                        sdaGet.Fill(dtTemp)

                        'return the resulting DataTabel
                        Return dtTemp
                    End Using
                End With
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves the record from the QuoteTenderEntry table in the database
    ''' that has the supplied ID.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database to retrieve the data from.</param>
    ''' <param name="intID">The ID for which to search.</param>
    ''' <returns>A clsDtQuoteTenderEntry object containing the data retrieved.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtQuoteTenderEntry
        ' Returns an empty table when no row has this ID. The ID is passed as a parameter, so
        ' nothing from it is added to the SQL text. If the query runs past 15 seconds, the
        ' resulting SqlException is wrapped in an ApplicationException below.
        Try
            'Create the SQL string
            Dim sSQL As String = "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry] " & _
                "WHERE [ID] = @ID"

            'Create the SqlCommand
            Using scmGet As New SqlCommand(sSQL, scConnection)

                'Set the command timeout for the command
                scmGet.CommandTimeout = 15

                'Add the parameter
                scmGet.Parameters.AddWithValue("@ID", intID)

                'Create a data adapter
                Using sdaGet As New SqlDataAdapter(scmGet)
                    'Create a QuoteTenderEntry datatable
                    Dim dtGet As New clsDtQuoteTenderEntry
                    'Fill the table
                    sdaGet.Fill(dtGet)

                    'Return the table
                    Return dtGet
                End Using
            End Using

        Catch thrAbort As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves the record from the QuoteTenderEntry table in the database
    ''' that has the supplied ID.
    ''' </summary>
    ''' <param name="strOrderBy">The fields to sort by.</param>
    ''' <param name="scConnection">A connection to the database to retrieve the data from.</param>
    ''' <param name="intID">The ID for which to search.</param>
    ''' <returns>A clsDtQuoteTenderEntry object containing the data retrieved.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtQuoteTenderEntry
        ' The sort order is checked before any SQL is built, so an invalid one fails without
        ' reaching the database. With a single-ID filter, the sort only changes the result when
        ' more than one row shares that ID.
        Try
            'Only field names, brackets, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' A Nothing or empty sort order, or one with any character outside word
                ' characters, brackets, whitespace, commas and dots, ends here.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Create the SQL string
            Dim sSQL As String = "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy

            'Create the SqlCommand
            Using scmGet As New SqlCommand(sSQL, scConnection)

                'Set the command timeout for the command
                scmGet.CommandTimeout = 15

                'Add the parameter
                scmGet.Parameters.AddWithValue("@ID", intID)

                'Create a data adapter
                Using sdaGet As New SqlDataAdapter(scmGet)
                    'Create a QuoteTenderEntry datatable
                    Dim dtGet As New clsDtQuoteTenderEntry
                    'Fill the table
                    sdaGet.Fill(dtGet)

                    'Return the table
                    Return dtGet
                End Using
            End Using

        Catch thrAbort As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Retrieves all of the records in the QuoteTenderEntry Table in the database, and returns
    ''' them in a DataSet.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database from which to retrieve the records.</param>
    ''' <returns>A clsDsQuoteTenderEntry object holding the retrieved data.</returns>
    ''' <remarks>
    ''' Creates the basic DbCommand object, creates a DbDataAdapter, calls the database,
    ''' then returns the filled DataSet.
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsQuoteTenderEntry
        ' There is no WHERE clause, so every row of the table is read into memory in one call and
        ' the result grows with the table.
        Try

            'Create the SQL string
            Dim sSQL As String = "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry]"

            'Create the command object
            Using scmGet As New SqlCommand(sSQL, scConnection)

                'Set the command timeout for the command
                scmGet.CommandTimeout = 15

                'Create a data adapter
                Using sdaGet As New SqlDataAdapter(scmGet)
                    'Create a QuoteTenderEntry DataSet
                    Dim dsGet As New clsDsQuoteTenderEntry
                    'And fill the data set
                    sdaGet.Fill(dsGet, "QuoteTenderEntry")

                    'Return the new DataSet
                    Return dsGet
                End Using
            End Using
        Catch thrAbort As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves all of the records in the QuoteTenderEntry Table in the database, and returns
    ''' them in a DataSet.
    ''' </summary>
    ''' <param name="strOrderBy">The fields to sort by.</param>
    ''' <param name="scConnection">A connection to the database from which to retrieve the records.</param>
    ''' <returns>A clsDsQuoteTenderEntry object holding the retrieved data.</returns>
    ''' <remarks>
    ''' Creates the basic DbCommand object, creates a DbDataAdapter, calls the database,
    ''' then returns the filled DataSet.
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsQuoteTenderEntry
        ' Returns the same rows as the unsorted GetDataSet, in the requested order. The order is
        ' validated before the SQL is built.
        Try
            'Only field names, brackets, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' A Nothing or empty sort order, or one with a disallowed character, is rejected
                ' before any database access.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Create the SQL string
            Dim sSQL As String = "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry] " & _
                "ORDER BY " & strOrderBy

            'Create the command object
            Using scmGet As New SqlCommand(sSQL, scConnection)

                'Set the command timeout for the command
                scmGet.CommandTimeout = 15

                'Create a data adapter
                Using sdaGet As New SqlDataAdapter(scmGet)
                    'Create a QuoteTenderEntry DataSet
                    Dim dsGet As New clsDsQuoteTenderEntry
                    'And fill the data set
                    sdaGet.Fill(dsGet, "QuoteTenderEntry")

                    'Return the new DataSet
                    Return dsGet
                End Using
            End Using
        Catch thrAbort As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Retrieves the record from the QuoteTenderEntry table in the database
    ''' filtered by the SqlParameter array returning all records that match
    ''' the filtered values combined by the AND SQL statement. 
    ''' NOTE: This one returns a Data Set.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to the database to retrieve the 
    ''' data from.</param>
    ''' <param name="aspParams">An array of SqlParameter objects used to supply filter 
    ''' to the Selected records.</param>
    ''' <returns>A clsDsQuoteTenderEntry SqlDataSet containing the records retrieved.</returns>
    ''' <remarks>
    ''' Loops through the SqlParameter array, generating the WHERE clauses, and appending
    ''' them to the SQL statement.
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsQuoteTenderEntry
        ' Unlike the Like variants, every parameter here is matched with "=", string values
        ' included, so a % in a value is compared as a plain character.
        Try
            'Create a list (dynamic array) to hold the WHERE clauses on the Command
            Dim aListWHERE As New List(Of String)

            'Generate the basic SELECT statement
            Dim sSQL As String = _
                "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry]"

            'Create the Where Clauses based on the supplied Parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                'The ParameterName includes the "@" sybol at the start
                'so strip the @ from the beginning to obtain the field name
                If spParam.ParameterName.StartsWith("@") = False Then
                    ' The column name is derived from the parameter name by trimming '@', so the
                    ' prefix is required.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' For example, "@TenderID" becomes "[TenderID] = @TenderID". Trim removes '@' from
                ' both ends of the column part, while the placeholder keeps the name unchanged.
                aListWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Add the WHERE Clause if there are any filters...
            If aListWHERE.Count > 0 Then
                ' Filters are combined with AND. With no parameters, there is no WHERE and the
                ' whole table is returned.
                sSQL &= " WHERE " & String.Join(" AND ", aListWHERE.ToArray)
            End If

            'Create the command object
            Using scmGet As New SqlCommand(sSQL, scConnection)

                'Set the command timeout for the command
                scmGet.CommandTimeout = 15

                'Add the various parameters
                scmGet.Parameters.AddRange(aspParams)

                'Create a data adapter
                Using sdaGet As New SqlDataAdapter(scmGet)
                    'Create a QuoteTenderEntry DataSet
                    Dim dsGet As New clsDsQuoteTenderEntry
                    'And fill the data set
                    sdaGet.Fill(dsGet, "QuoteTenderEntry")

                    'Return the new DataSet
                    Return dsGet
                End Using
            End Using
        Catch thrAbort As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves the record from the QuoteTenderEntry table in the database
    ''' filtered by the SqlParameter array returning all records that match
    ''' the filtered values combined by the AND SQL statement. 
    ''' NOTE: This one returns a Data Set.
    ''' </summary>
    ''' <param name="strOrderBy">The fields to sort by.</param>
    ''' <param name="scConnection">The SqlConnection to the database to retrieve the 
    ''' data from.</param>
    ''' <param name="aspParams">An array of SqlParameter objects used to supply filter 
    ''' to the Selected records.</param>
    ''' <returns>A clsDsQuoteTenderEntry SqlDataSet containing the records retrieved.</returns>
    ''' <remarks>
    ''' Loops through the SqlParameter array, generating the WHERE clauses, and appending
    ''' them to the SQL statement.
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsQuoteTenderEntry
        ' The WHERE clauses are built before the sort order is validated, so a parameter name
        ' without '@' is reported ahead of an invalid sort order.
        Try
            'Create a list (dynamic array) to hold the WHERE clauses on the Command
            Dim aListWHERE As New List(Of String)

            'Generate the basic SELECT statement
            Dim sSQL As String = _
                "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry]"

            'Create the Where Clauses based on the supplied Parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                'The ParameterName includes the "@" sybol at the start
                'so strip the @ from the beginning to obtain the field name
                If spParam.ParameterName.StartsWith("@") = False Then
                    ' This exception is rethrown wrapped by the outer catch.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Equality only, for every value type; the column name is the parameter name
                ' without '@'.
                aListWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Add the WHERE Clause if there are any filters...
            If aListWHERE.Count > 0 Then
                ' Filters are combined with AND. With no parameters, all rows are returned in the
                ' requested order.
                sSQL &= " WHERE " & String.Join(" AND ", aListWHERE.ToArray)
            End If

            'Only field names, brackets, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' Checked after the WHERE clauses are built; the same character rule applies as in
                ' the other sorted queries.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Sort the resulting selection
            sSQL &= " ORDER BY " & strOrderBy

            'Create the command object
            Using scmGet As New SqlCommand(sSQL, scConnection)

                'Set the command timeout for the command
                scmGet.CommandTimeout = 15

                'Add the various parameters
                scmGet.Parameters.AddRange(aspParams)

                'Create a data adapter
                Using sdaGet As New SqlDataAdapter(scmGet)
                    'Create a QuoteTenderEntry DataSet
                    Dim dsGet As New clsDsQuoteTenderEntry
                    'And fill the data set
                    sdaGet.Fill(dsGet, "QuoteTenderEntry")

                    'Return the new DataSet
                    Return dsGet
                End Using
            End Using
        Catch thrAbort As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Same filtering as GetDataSetLikeSort but with no ORDER BY, so SQL Server does not guarantee
    ''' any row order.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsQuoteTenderEntry
        '****************************************************************************************
        'Name:          GetDataSetLike
        'Type:			Shared Function
        'Parameters:	scConnection - A valid SqlConnection to the database where the required
        '							table is located
        '               aspParams - An array of SqlParameters that contain the data to filter
        '                           the records to be returned by.
        'Purpose:       Retrieves all of the records in the table that match the filter specified
        '               by the aspParams array of SqlParameters. The fields are combined using the
        '               AND SQL statement.
        '               This function acts like GetDataSet except that it uses LIKE rather
        '               than = in the WHERE clause. Only String values use LIKE.
        'Returns:       An ADO.NET DataSet filled with the requested records if successful.
        '****************************************************************************************
        Try
            'Create a list to hold the WHERE clauses for each of the supplied SqlParameters
            Dim aListWHERE As New List(Of String)

            'Generate the basic SELECT statement
            Dim sSQL As String = _
                "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry]"

            'Check each parameter in the array, adding a clause to the aListWHERE for each one.
            For Each spParam As SqlClient.SqlParameter In aspParams
                'All parameters must start with the '@' symbol, which is illegal in a field name, so strip it out. 
                'the resulting name will be the field name in the db!!
                If spParam.ParameterName.StartsWith("@") = False Then
                    ' The name must start with '@' because it is both the placeholder and, after
                    ' trimming, the column name.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'This will add a clause to the aListWHERE for the parameter. For strings, it uses the LIKE
                'keyword, and for others it uses the = sign. 
                If TypeOf spParam.Value Is String Then
                    ' String values use LIKE, so the caller puts %, _ or [ patterns in the value
                    ' itself.
                    aListWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' A Nothing value makes the server reject the command; DBNull.Value matches no
                    ' rows with "=" under default ANSI_NULLS.
                    aListWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'if there are elements in aListWhere, add the WHERE keyword and the clauses to the SELECT statement
            If aListWHERE.Count > 0 Then
                ' Clauses are joined with AND. No parameters means no WHERE and every row is
                ' returned.
                sSQL &= " WHERE " & String.Join(" AND ", aListWHERE.ToArray)
            End If

            'Create the Command object, passing in the SQL string and the connection object
            Using scmGet As New SqlCommand(sSQL, scConnection)
                ' Parameters are attached as they are; a parameter already in another command's
                ' collection raises an ArgumentException.
                With scmGet
                    'Set the query timeout for the command to 15 seconds
                    .CommandTimeout = 15

                    'Add the supplied SqlParameters array to the command's Parameters collection
                    .Parameters.AddRange(aspParams)

                    'Create a DataAdapter to run the command and fill the DataSet
                    Using sdaGet As New SqlDataAdapter(scmGet)

                        'Create the DataSet to hold the retrieved records
                        Dim dsTemp As New clsDsQuoteTenderEntry
                        ' Rows go into the DataSet table named "QuoteTenderEntry". The name has to
                        ' match the typed table, otherwise the adapter by default adds a separate
                        ' untyped table with that name.
                        sdaGet.Fill(dsTemp, "QuoteTenderEntry")

                        'return the resulting DataSet
                        Return dsTemp
                    End Using
                End With
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' The steps run in this order: WHERE clauses, then sort order validation, then ORDER BY. This
    ''' matches GetDataTableLikeSort, but the result fills a DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsQuoteTenderEntry
        '****************************************************************************************
        'Name:          GetDataSetLikeSort
        'Type:			Shared Function
        'Parameters:	strOrderBy - The fields to sort by.
        '               scConnection - A valid SqlConnection to the database where the required
        '							table is located
        '               aspParams - An array of SqlParameters that contain the data to filter
        '                           the records to be returned by.
        'Purpose:       Retrieves all of the records in the table that match the filter specified
        '               by the aspParams array of SqlParameters. The fields are combined using the
        '               AND SQL statement.
        '               This function acts like GetDataSet except that it uses LIKE rather
        '               than = in the WHERE clause. Only String values use LIKE.
        'Returns:       An ADO.NET DataSet filled with the requested records if successful.
        '****************************************************************************************
        Try
            'Create a list to hold the WHERE clauses for each of the supplied SqlParameters
            Dim aListWHERE As New List(Of String)

            'Generate the basic SELECT statement
            Dim sSQL As String = _
                "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry]"

            'Check each parameter in the array, adding a clause to the aListWHERE for each one.
            For Each spParam As SqlClient.SqlParameter In aspParams
                'All parameters must start with the '@' symbol, which is illegal in a field name, so strip it out. 
                'the resulting name will be the field name in the db!!
                If spParam.ParameterName.StartsWith("@") = False Then
                    ' This exception is wrapped by the outer catch into an ApplicationException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'This will add a clause to the aListWHERE for the parameter. For strings, it uses the LIKE
                'keyword, and for others it uses the = sign. 
                If TypeOf spParam.Value Is String Then
                    ' String values are matched with LIKE, so wildcards in the value take effect.
                    aListWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values are matched with "="; a Nothing value causes the server to
                    ' reject the command.
                    aListWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'if there are elements in aListWhere, add the WHERE keyword and the clauses to the SELECT statement
            If aListWHERE.Count > 0 Then
                ' Clauses are joined with AND. With no parameters, the whole table is returned,
                ' sorted.
                sSQL &= " WHERE " & String.Join(" AND ", aListWHERE.ToArray)
            End If

            'Only field names, brackets, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' A Nothing or empty sort order fails here because the pattern requires at least
                ' one allowed character.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'add the ORDER BY statement to the SELECT statement
            sSQL &= " ORDER BY " & strOrderBy

            'Create the Command object, passing in the SQL string and the connection object
            Using scmGet As New SqlCommand(sSQL, scConnection)
                ' The same parameter objects are used here, so they must not already belong to
                ' another command.
                With scmGet
                    'Set the query timeout for the command to 15 seconds
                    .CommandTimeout = 15

                    'Add the supplied SqlParameters array to the command's Parameters collection
                    .Parameters.AddRange(aspParams)

                    'Create a DataAdapter to run the command and fill the DataSet
                    Using sdaGet As New SqlDataAdapter(scmGet)

                        'Create the DataSet to hold the retrieved records
                        Dim dsTemp As New clsDsQuoteTenderEntry
                        ' The target table name must match the typed DataSet's table for rows to
                        ' land in it.
                        sdaGet.Fill(dsTemp, "QuoteTenderEntry")

                        'return the resulting DataSet
                        Return dsTemp
                    End Using
                End With
            End Using

        Catch thrEx As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves the record from the QuoteTenderEntry table in the database
    ''' that has the supplied ID.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database to retrieve the data from.</param>
    ''' <param name="intID">The ID for which to search.</param>
    ''' <returns>A clsDsQuoteTenderEntry object containing the data retrieved.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsQuoteTenderEntry
        ' Runs the same query as GetRecord with an ID and returns the same DataSet. Only the
        ' prefix of the wrapped error message differs.
        Try
            'Create the SQL string
            Dim sSQL As String = "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry] " & _
                "WHERE [ID] = @ID"

            'Create the SqlCommand
            Using scmGet As New SqlCommand(sSQL, scConnection)

                'Set the command timeout for the command
                scmGet.CommandTimeout = 15

                'Add the parameter
                scmGet.Parameters.AddWithValue("@ID", intID)

                'Create a data adapter
                Using sdaGet As New SqlDataAdapter(scmGet)
                    'Create a QuoteTenderEntry DataSet
                    Dim dsGet As New clsDsQuoteTenderEntry
                    'Fill the table
                    sdaGet.Fill(dsGet, "QuoteTenderEntry")

                    'Return the table
                    Return dsGet
                End Using
            End Using

        Catch thrAbort As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function
    ''' <summary>
    ''' Retrieves the record from the QuoteTenderEntry table in the database
    ''' that has the supplied ID.
    ''' </summary>
    ''' <param name="strOrderBy">The fields to sort by.</param>
    ''' <param name="scConnection">A connection to the database to retrieve the data from.</param>
    ''' <param name="intID">The ID for which to search.</param>
    ''' <returns>A clsDsQuoteTenderEntry object containing the data retrieved.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsQuoteTenderEntry
        ' The sort order is validated first, so a bad order never reaches the database. An ID with
        ' no match gives an empty table.
        Try
            'Only field names, brackets, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' Any character outside word characters, brackets, whitespace, commas and dots, or
                ' an empty order, stops the call here.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            'Create the SQL string
            Dim sSQL As String = "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy

            'Create the SqlCommand
            Using scmGet As New SqlCommand(sSQL, scConnection)

                'Set the command timeout for the command
                scmGet.CommandTimeout = 15

                'Add the parameter
                scmGet.Parameters.AddWithValue("@ID", intID)

                'Create a data adapter
                Using sdaGet As New SqlDataAdapter(scmGet)
                    'Create a QuoteTenderEntry DataSet
                    Dim dsGet As New clsDsQuoteTenderEntry
                    'Fill the table
                    sdaGet.Fill(dsGet, "QuoteTenderEntry")

                    'Return the table
                    Return dsGet
                End Using
            End Using

        Catch thrAbort As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataSet: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function


    ''' <summary>
    ''' Retrieves the record from the QuoteTenderEntry table in the database
    ''' that has the supplied ID.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database to retrieve the data from.</param>
    ''' <param name="intID">The ID for which to search.</param>
    ''' <returns>A clsDsQuoteTenderEntry object containing the data retrieved.</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsQuoteTenderEntry
        ' Returns a whole DataSet, not a single row. The table is empty when no row has this ID.
        Try
            'Create the SQL string
            Dim sSQL As String = "SELECT " & _
                    "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                    "[DBTimeStamp] " & _
                    "FROM [QuoteTenderEntry] " & _
                    "WHERE [ID] = @ID"

            'Create the SqlCommand
            Using scmGet As New SqlCommand(sSQL, scConnection)

                'Set the command timeout for the command
                scmGet.CommandTimeout = 15

                'Add the parameter
                scmGet.Parameters.AddWithValue("@ID", intID)

                'Create a data adapter
                Using sdaGet As New SqlDataAdapter(scmGet)
                    'Create a QuoteTenderEntry DataSet
                    Dim dsGet As New clsDsQuoteTenderEntry
                    'Fill the table
                    sdaGet.Fill(dsGet, "QuoteTenderEntry")

                    'Return the table
                    Return dsGet
                End Using
            End Using

        Catch thrAbort As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetRecord: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves the record from the QuoteTenderEntry table in the database that has
    ''' the supplied fields match the Filter in the array of SqlParameters.
    ''' </summary>
    ''' <param name="scConnection">A connection to the database to retrieve the data from.</param>
    ''' <param name="aspParams">An array of SqlParameter objects used to filter the records.</param>
    ''' <returns>A clsDsQuoteTenderEntry object containing the data retrieved.</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsQuoteTenderEntry
        ' Every matching row is returned, not just one. With no parameters, the whole table is
        ' returned.
        Try
            'Create a list (dynamic array) to hold the WHERE clauses on the Command
            Dim aListWHERE As New List(Of String)

            'Generate the basic SELECT statement
            Dim sSQL As String = _
                "SELECT " & _
                "[ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], " & _
                "[DBTimeStamp] " & _
                "FROM [QuoteTenderEntry]"

            'Create the Where Clauses based on the supplied Parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                'The ParameterName includes the "@" sybol at the start
                'so strip the @ from the beginning to obtain the field name
                If spParam.ParameterName.StartsWith("@") = False Then
                    ' The name must start with '@' because the column name is derived from it.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Equality for every value type, so % in a string is not a wildcard here.
                aListWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Add the WHERE Clause if there are any filters...
            If aListWHERE.Count > 0 Then
                ' Filters are combined with AND only. No parameters means no WHERE clause.
                sSQL &= " WHERE " & String.Join(" AND ", aListWHERE.ToArray)
            End If

            'Create the command object
            Using scmGet As New SqlCommand(sSQL, scConnection)

                'Set the command timeout for the command
                scmGet.CommandTimeout = 15

                'Add the various parameters
                scmGet.Parameters.AddRange(aspParams)

                'Create a data adapter
                Using sdaGet As New SqlDataAdapter(scmGet)
                    'Create a QuoteTenderEntry DataSet
                    Dim dsGet As New clsDsQuoteTenderEntry
                    'Fill the table
                    sdaGet.Fill(dsGet, "QuoteTenderEntry")

                    'Return the table
                    Return dsGet
                End Using
            End Using

        Catch thrAbort As System.Threading.ThreadAbortException
            'Let this one through, it's SUPPOSED to happen
            Throw
        Catch excError As Exception
            'Throw an error
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetRecord: " & _
                "Error retrieving data from table ""QuoteTenderEntry"": " & _
                excError.Message, excError)
        End Try
    End Function


#End Region

End Class
