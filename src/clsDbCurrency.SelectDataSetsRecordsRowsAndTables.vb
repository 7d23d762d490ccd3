' Reads rows of the Currency table into typed containers: a whole data set, a single table, or the
' first matching row. Every method builds a SELECT of the same seven columns. It may add a WHERE
' clause built from the caller's SqlParameter names and an ORDER BY that IsSafeOrderByClause has
' checked, then runs it through a SqlDataAdapter with a 15-second timeout. The filter methods turn
' each parameter name into a bracketed column name, so the caller chooses the columns while the
' values stay in parameters. The row and table methods take a transaction and bind the command to
' it; the data set methods do not. Failures other than thread aborts come back as an
' ApplicationException that wraps the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCurrency

#Region "Public Members - Get One Record DataSet"

    ''' <summary>
    ''' Returns a clsDsCurrency whose Currency table holds every row matching all the given
    ''' parameters. String values are matched by pattern and other values by equality. With no
    ''' parameters there is no WHERE clause, and the whole table is loaded. Each parameter name,
    ''' minus its leading '@', must be a Currency column name; otherwise the server rejects the
    ''' query and the error comes back wrapped.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCurrency

        'Declare variables
        Dim astrWhere As List(Of String)
        Dim dsReturn As clsDsCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            astrWhere = New List(Of String)()
            ' The seven columns are listed explicitly, and the adapter fills the typed data set's
            ' columns by these names, so a new table column is not read until it is added to this
            ' list.
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"

            'Add in Where Statement
            'And parameters to select
            For Each sp As SqlClient.SqlParameter In aspParams
                ' The '@' prefix is required because the same name serves both as the column name
                ' (after trimming) and as the placeholder in the SQL text. This
                ' ApplicationException is thrown inside the Try, so the Catch below wraps it in a
                ' second ApplicationException.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ElseIf TypeOf sp.Value Is String Then
                    ' A String value produces a LIKE test, so wildcards in the value apply: @Code
                    ' with value 'U%' gives '[Code] LIKE @Code' and matches every code starting
                    ' with U. Trim removes '@' from both ends of the name, not only the front.
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Any non-string value, including Nothing or DBNull, falls here and uses
                    ' equality; '= @X' with a null value matches no rows under SQL Server's
                    ' default ANSI null handling.
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            'Add the WHERE string to the SQL Statement
            If astrWhere.Count > 0 Then
                ' Conditions are ANDed in parameter order. Example: @Code = 'U%' and @HQID = 5
                ' give '... FROM [Currency] WHERE [Code] LIKE @Code AND [HQID] = @HQID'. The
                ' caller's parameter objects themselves are then attached to the command, so the
                ' placeholders in this text match them exactly.
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            'Creating a new SqlCommand Object
            'passing in the SQL Statement and the Connection
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            'using
            Using scCommand
                ' Fifteen seconds; a query still running after that raises a timeout SqlException,
                ' which the Catch below wraps.
                scCommand.CommandTimeout = 15

                'parameters can
                scCommand.Parameters.AddRange(aspParams)

                'be added
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dsReturn = New clsDsCurrency()
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' but leaves an already open connection open. The rows go into the data set
                    ' table named Currency.
                    sdaAdapter.Fill(dsReturn, "Currency")
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown untouched so they are not turned into an
            ' ApplicationException.
            Throw

        Catch ex As Exception
            ' Every other failure, including the '@' check above and SQL errors, is wrapped with
            ' the table name, and the original is kept as InnerException.
            Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        ' Reached only when no exception occurred, so dsReturn has always been assigned here.
        Return dsReturn

    End Function

    ''' <summary>
    ''' Applies the same filtering as GetDataSetLike, then appends the caller's ORDER BY text after
    ''' checking it with IsSafeOrderByClause. A strOrderBy that is Nothing or blank leaves the rows
    ''' in whatever order the server returns.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCurrency


        'Declare variables
        Dim astrWhere As List(Of String)
        Dim dsReturn As clsDsCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            astrWhere = New List(Of String)()
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"

            'Add in Where Statement
            'And parameters to select
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ElseIf TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            'Add the WHERE and ORDER BY strings to the SQL Statement
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If
            ' The sort text cannot be a parameter, so it is pasted into the SQL and must pass the
            ' pattern check first. A rejected clause such as 'Code; DELETE' throws here before any
            ' command exists, and the Catch wraps it.
            If Not IsSafeOrderByClause(strOrderBy) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then
                ' Example: strOrderBy 'Code DESC, [Description]' yields '... WHERE ... ORDER BY
                ' Code DESC, [Description]'.
                strSQL &= " ORDER BY " & strOrderBy
            End If

            'Creating a new SqlCommand Object
            'passing in the SQL Statement and the Connection
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                'parameters can
                scCommand.Parameters.AddRange(aspParams)

                'be added
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dsReturn = New clsDsCurrency()
                    sdaAdapter.Fill(dsReturn, "Currency")
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return dsReturn

    End Function

    ''' <summary>
    ''' Loads the Currency rows whose ID equals intID into a new clsDsCurrency. An ID with no match
    ''' yields a data set with no Currency rows, not an error.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection,
            ByVal intID As Int32) As clsDsCurrency

        'Declare variables
        Dim dsReturn As clsDsCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency] WHERE [ID] = @ID"

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                ' AddWithValue infers the SQL type from the Int32 argument, giving an int
                ' parameter for the @ID placeholder.
                scCommand.Parameters.AddWithValue("@ID", intID)

                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dsReturn = New clsDsCurrency()
                    sdaAdapter.Fill(dsReturn, "Currency")
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return dsReturn

    End Function

    ''' <summary>
    ''' Works like GetDataSet, with an optional validated ORDER BY appended after the ID filter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String,
            ByVal scConnection As SqlClient.SqlConnection,
            ByVal intID As Int32) As clsDsCurrency

        'Declare variables
        Dim dsReturn As clsDsCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            ' The check runs before the SQL text is built. Blank text passes the check and is then
            ' skipped below, so the query stays a plain ID lookup.
            If Not IsSafeOrderByClause(strOrderBy) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency] WHERE [ID] = @ID"
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then
                strSQL &= " ORDER BY " & strOrderBy
            End If

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddWithValue("@ID", intID)

                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dsReturn = New clsDsCurrency()
                    sdaAdapter.Fill(dsReturn, "Currency")
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return dsReturn

    End Function

#End Region

#Region "Public Members - Get One Record DataSet With Parameters"

    ''' <summary>
    ''' Same query and result as GetDataSet(scConnection, intID). A call with a connection and one
    ''' integer binds to this overload rather than the SqlParameter one, since an Int32 does not
    ''' convert to SqlParameter.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection,
                        ByVal intID As Int32) As clsDsCurrency

        'Declare variables
        Dim dsReturn As clsDsCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency] WHERE [ID] = @ID"

            'Creating a new SqlCommand Object
            'passing in the SQL Statement and the Connection
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                'the parameters from
                scCommand.Parameters.AddWithValue("@ID", intID)

                'SQL statement parsed in
                'are added to
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dsReturn = New clsDsCurrency()
                    sdaAdapter.Fill(dsReturn, "Currency")
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetRecord: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return dsReturn

    End Function

    ''' <summary>
    ''' Filters by exact equality on every parameter, whatever the value type. A string value
    ''' containing '%' is therefore compared literally rather than as a pattern; GetRecordLike is
    ''' the pattern-matching counterpart.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection,
            ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCurrency

        'Declare variables
        Dim astrWhere As List(Of String)
        Dim dsReturn As clsDsCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            astrWhere = New List(Of String)()
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"

            'Add in Where Statement
            'And parameters to select
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    ' Example: @ID = 7 and @Code = 'ABC' give 'WHERE [ID] = @ID AND [Code] =
                    ' @Code'.
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            'Add the WHERE string to the SQL Statement
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            'Creating a new SqlCommand Object
            'passing in the SQL Statement and the Connection
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                'parameters can
                scCommand.Parameters.AddRange(aspParams)

                'be added
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dsReturn = New clsDsCurrency()
                    sdaAdapter.Fill(dsReturn, "Currency")
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetRecord: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return dsReturn

    End Function


    ''' <summary>
    ''' Identical in query and result to GetDataSetLike: strings are matched with LIKE, everything
    ''' else with equality, all conditions are ANDed, and no parameters return the whole table.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection,
            ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCurrency


        'Declare variables
        Dim astrWhere As List(Of String)
        Dim dsReturn As clsDsCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            astrWhere = New List(Of String)()
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"

            'Add in Where Statement
            'And parameters to select
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ElseIf TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            'Add the WHERE string to the SQL Statement
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            'Creating a new SqlCommand Object
            'passing in the SQL Statement and the Connection
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                'parameters can
                scCommand.Parameters.AddRange(aspParams)

                'be added
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dsReturn = New clsDsCurrency()
                    sdaAdapter.Fill(dsReturn, "Currency")
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetRecord: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return dsReturn

    End Function

#End Region

#Region "Public Members - Get One Record DataRow"

    ''' <summary>
    ''' Returns the first row of the unfiltered Currency table as a clsDrCurrency, or Nothing when
    ''' the table is empty. With no ORDER BY the server decides which row comes first, so with
    ''' several rows the result is not fixed. A call with only a connection and a transaction binds
    ''' here, not to the ParamArray overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrCurrency

        Dim drReturn As clsDrCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter
        Dim dtReturn As clsDtCurrency

        'Initialize variables
        drReturn = Nothing

        Try
            ' No WHERE clause: every row is fetched even though only one is kept.
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"

            ' Passing stTransaction makes the read run inside the caller's transaction. SqlClient
            ' requires this when the connection has an open local transaction, and the transaction
            ' must belong to scConnection.
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dtReturn = New clsDtCurrency()
                    ' The table is disposed when this block ends, while the row taken from it is
                    ' returned past that point. The CType assumes clsDtCurrency creates its rows
                    ' as clsDrCurrency; otherwise the cast fails and is reported through the
                    ' Catch.
                    Using dtReturn
                        'fill
                        sdaAdapter.Fill(dtReturn)
                        'if there is a row
                        If dtReturn.Rows.Count > 0 Then
                            'then take the first data row
                            drReturn = CType(dtReturn.Rows(0), clsDrCurrency)
                        End If
                    End Using
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Uses an equality-only filter like GetRecord(params), runs inside the given transaction, and
    ''' returns only the first matching row or Nothing. Any further matches are read and discarded.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection,
            ByVal stTransaction As SqlClient.SqlTransaction,
            ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCurrency

        'Declare variables
        Dim drReturn As clsDrCurrency
        Dim astrWhere As List(Of String)
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter
        Dim dtReturn As clsDtCurrency

        'Set to nothing
        'for return
        drReturn = Nothing

        Try

            astrWhere = New List(Of String)()
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"

            'Add in Where Statement
            'And parameters to select
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    ' Every parameter becomes an '=' test here, even one with a string value.
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            'Add the WHERE string to the SQL Statement
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                'parameters can
                scCommand.Parameters.AddRange(aspParams)

                'be added
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dtReturn = New clsDtCurrency()
                    Using dtReturn
                        'fill
                        sdaAdapter.Fill(dtReturn)
                        'if there is a row
                        If dtReturn.Rows.Count > 0 Then
                            'then take the first data row
                            drReturn = CType(dtReturn.Rows(0), clsDrCurrency)
                        End If
                    End Using
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Pattern version of the filtered GetDataRow: String parameters become LIKE tests and others
    ''' equality tests, and the first resulting row or Nothing is returned. A pattern such as 'U%'
    ''' can match many rows, of which only the first in server order is kept.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection,
            ByVal stTransaction As SqlClient.SqlTransaction,
            ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCurrency


        'Declare variables
        Dim drReturn As clsDrCurrency
        Dim astrWhere As List(Of String)
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter
        Dim dtReturn As clsDtCurrency

        'Set to nothing
        'for return
        drReturn = Nothing

        Try

            astrWhere = New List(Of String)()
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"

            'Add in Where Statement
            'And parameters to select
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ElseIf TypeOf sp.Value Is String Then
                    ' Example: @Description = '%dollar%' gives '[Description] LIKE @Description'.
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            'Add the WHERE string to the SQL Statement
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                'parameters can
                scCommand.Parameters.AddRange(aspParams)

                'be added
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dtReturn = New clsDtCurrency()
                    Using dtReturn
                        'fill
                        sdaAdapter.Fill(dtReturn)
                        'if there is a row
                        If dtReturn.Rows.Count > 0 Then
                            'then take the first data row
                            drReturn = CType(dtReturn.Rows(0), clsDrCurrency)
                        End If
                    End Using
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function


    ''' <summary>
    ''' Returns the row whose ID is intID within the given transaction, or Nothing when no such row
    ''' exists. A call with a connection, a transaction and one integer binds here rather than to
    ''' the ParamArray overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection,
                ByVal stTransaction As SqlClient.SqlTransaction,
                ByVal intID As Int32) As clsDrCurrency

        'Declare variables
        Dim drReturn As clsDrCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter
        Dim dtReturn As clsDtCurrency

        'Set to nothing
        'for return
        drReturn = Nothing

        Try
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency] WHERE [ID] = @ID"
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                ' The ID travels as a parameter, never as SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)

                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dtReturn = New clsDtCurrency()
                    Using dtReturn
                        'fill
                        sdaAdapter.Fill(dtReturn)
                        'if there is a row
                        If dtReturn.Rows.Count > 0 Then
                            'then take the first data row
                            drReturn = CType(dtReturn.Rows(0), clsDrCurrency)
                        End If
                    End Using
                End Using
                'end the parameters
                'and fill
            End Using
            'and dispose of database objects
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

#End Region

#Region "Public Members - Get DataTable"

    ''' <summary>
    ''' Loads the whole Currency table into a new clsDtCurrency inside the given transaction. An
    ''' empty table returns an empty clsDtCurrency, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection,
            ByVal stTransaction As SqlClient.SqlTransaction) As clsDtCurrency

        'Declare variables
        Dim dtReturn As clsDtCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    ' Unlike in the row methods, the table is not put in a Using block, because it
                    ' is the return value and the caller takes ownership of it.
                    dtReturn = New clsDtCurrency()
                    'fill
                    sdaAdapter.Fill(dtReturn)
                End Using
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Reads the whole table with an optional validated ORDER BY. A strOrderBy that is Nothing,
    ''' empty or blank returns the rows in server order.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
            ByVal scConnection As SqlClient.SqlConnection,
            ByVal stTransaction As SqlClient.SqlTransaction) As clsDtCurrency

        'Declare variables
        Dim dtReturn As clsDtCurrency
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            ' Validation comes before any SQL is built, so a rejected clause fails without
            ' touching the database.
            If Not IsSafeOrderByClause(strOrderBy) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            strSQL = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then
                strSQL &= " ORDER BY " & strOrderBy
            End If
            scCommand = New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
            'using
            Using scCommand
                scCommand.CommandTimeout = 15

                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                'using
                Using sdaAdapter
                    dtReturn = New clsDtCurrency()
                    'fill
                    sdaAdapter.Fill(dtReturn)
                End Using
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data " &
                        "from table ""Currency"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

#End Region

#Region "Private Members"

    'Allows column names, brackets, commas, dots and ASC/DESC only
    Private Shared Function IsSafeOrderByClause(ByVal strOrderBy As String) As Boolean
        ' Nothing is accepted here, and the callers then leave out the ORDER BY clause.
        If strOrderBy Is Nothing Then
            ' Regex.IsMatch throws ArgumentNullException on Nothing, so Nothing is answered before
            ' the pattern runs.
            Return True
        End If
        ' Accepts an optional comma-separated list of items, case-insensitively. Each item is a
        ' name of word characters, or a bracketed name that may also hold spaces. It may be
        ' dotted, as in 'c.[Code]', and may be followed by whitespace and ASC or DESC. Empty or
        ' all-space text matches because the whole list is optional. Examples: '[Exchange Rate]
        ' DESC, Code' passes, while 'Code;DROP', 'Code -- x' and 'Code ASC DESC' fail, since
        ' semicolons, dashes and extra words are not in the pattern.
        Return Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$")
    End Function

#End Region

End Class
