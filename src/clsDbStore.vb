' Reads rows from the SQL Server table Store into typed results: each method returns either a
' clsDtStore table or a clsDsStore data set holding a table named Store. Every method starts from
' the same fixed 29-column SELECT and may add a WHERE clause and an ORDER BY clause. The WHERE
' clause is built from the caller's SqlParameter names, so "@City" becomes a test on column
' [City], with the values sent as parameters. The Like variants use LIKE for string values and "="
' for everything else. Each call opens its own connection, fills a new result object, and wraps
' any failure except a thread abort in an ApplicationException.
Option Strict On
Option Explicit On
Option Infer On

Imports System
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic


Partial Friend NotInheritable Class clsDbStore

#Region " Methods "

#Region " GetDataTable Methods "

    ''' <summary>
    ''' Returns a strongly typed data table containing data from the table "Store" in the database
    ''' </summary>
    ''' <param name="aspParams">SQL Server parameters used in the WHERE statment of the SELECT command for the table data adapter</param>
    Friend Shared Function GetDataTable( _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDtStore
        ' dt is only assigned just before Fill, and every failure leaves through a throw, so a
        ' normal return always carries a filled table, possibly with zero rows.
        Dim dt As clsDtStore = Nothing
        Try

            Dim lstClauses As New List(Of String)
            Dim spParam As SqlParameter

            ' This column list is repeated verbatim in each method below, so a column added to or
            ' renamed in Store must be changed in every copy.
            Dim strSql As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"

            ' With no arguments the ParamArray is an empty array, so the loop adds nothing, no
            ' WHERE is appended and the whole table is returned.
            For Each spParam In aspParams
                ' The parameter name also serves as the column name, so the name must be exactly
                ' "@" plus a Store column name.
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    ' This exception is itself caught by the general handler at the end of the
                    ' method, so the caller receives it wrapped inside the "Error retrieving data"
                    ' ApplicationException.
                    Throw New System.ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
                    )
                End If
                ' Trim strips '@' from both ends, so "@StoreCode" yields "[StoreCode] =
                ' @StoreCode". Only the name enters the SQL text, and the value is sent separately
                ' as a parameter.
                lstClauses.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName _
                )
            Next
            If lstClauses.Count > 0 Then
                ' All conditions must hold. For example, @City and @State give "WHERE [City] =
                ' @City AND [State] = @State".
                strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")
            End If

            ' The connection string comes from the shared settings, and each call opens and
            ' releases its own connection rather than reusing one.
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' The limit is 15 seconds. A slower query throws and is reported through the
                    ' wrapping handler below.
                    scCommand.CommandTimeout = 15
                    ' The caller's own parameter objects are attached here. ADO.NET rejects a
                    ' SqlParameter that already belongs to another command's collection, so these
                    ' objects should not be shared with other commands.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dt = New clsDtStore
                        ' The connection is already open, so Fill leaves it open. The matching
                        ' rows are loaded into the freshly created table.
                        sdaAdapter.Fill(dt)
                    End Using
                End Using

                ' This explicit Close covers the success path. When an exception leaves the block,
                ' the Using statement still disposes the connection.
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not disguised as a data-retrieval
            ' error.
            Throw

        Catch ex As Exception
            ' Every other failure is wrapped here, including the name and ORDER BY validation
            ' errors thrown above, with the original kept as InnerException.
            Throw New ApplicationException( _
                    "clsDbStore.GetDataTable: Error retrieving data from table ""Store"": " & ex.Message, _
                    ex _
            )
        End Try
        ' This line is reached only after a successful fill.
        Return dt
    End Function ' GetDataTable

    ''' <summary>
    ''' Returns a strongly typed data table containing data from the table "Store" in the database
    ''' </summary>
    ''' <param name="strOrderBy">Name of the column for ordering the results of the SELECT command used in the table data adapter</param>
    ''' <param name="aspParams">SQL Server parameters used in the WHERE statment of the SELECT command for the table data adapter</param>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDtStore
        Dim dt As clsDtStore = Nothing
        Try

            Dim lstClauses As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"

            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
                    )
                End If
                ' This builds the same name-to-column equality test as GetDataTable. Parameters
                ' are validated and turned into clauses before the sort text is examined.
                lstClauses.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName _
                )
            Next
            If lstClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")
            End If
            ' ORDER BY text cannot be sent as a parameter, so it is checked against a pattern
            ' instead. The pattern accepts one or more comma-separated items. Each item is a bare
            ' identifier of letters, digits and underscores, or a bracketed one that may also
            ' contain spaces. Items may be dotted and may end in ASC or DESC, in any letter case.
            ' For example, "[Store Code] desc, City" passes, while "Name;" or "Name --x" fails.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' This throws before any connection is opened. A null strOrderBy also fails,
                ' because Regex.IsMatch throws ArgumentNullException. Both cases reach the caller
                ' wrapped by the handler below.
                Throw New System.ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' The clause goes after any WHERE, as SQL requires. For example, @Region with "Name
            ' DESC" gives "... WHERE [Region] = @Region ORDER BY Name DESC".
            strSql &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The same parameter objects are used for both the generated placeholders and
                    ' their values, so names and values stay paired.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dt = New clsDtStore
                        sdaAdapter.Fill(dt)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The message prefix names GetDataTable, the same text used by the unsorted variant,
            ' so the prefix alone does not show which method failed.
            Throw New ApplicationException( _
                    "clsDbStore.GetDataTable: Error retrieving data from table ""Store"": " & ex.Message, _
                    ex _
            )
        End Try
        Return dt
    End Function ' GetDataTableSort


    ''' <summary>
    ''' Returns a strongly typed data table containing data from the table "Store" in the database
    ''' </summary>
    ''' <param name="aspParams">SQL Server parameters used in the WHERE statment of the SELECT command for the table data adapter</param>
    Friend Shared Function GetDataTableLike( _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDtStore
        Dim dt As clsDtStore = Nothing
        Try

            Dim lstClauses As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"

            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
                    )
                End If
                ' Only values whose runtime type is String use LIKE. Numbers, dates, booleans and
                ' DBNull.Value use "=". No wildcards are added, so the caller puts them in the
                ' value: "Main%" matches names starting with Main, while plain "Main" has no
                ' wildcard and behaves like an exact match.
                If TypeOf (spParam.Value) Is String Then
                    lstClauses.Add( _
                            "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName _
                    )
                Else
                    ' Non-string values keep plain equality, so pattern matching never applies to
                    ' them.
                    lstClauses.Add( _
                            "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName _
                    )
                End If
            Next
            If lstClauses.Count > 0 Then
                ' Mixed conditions combine. For example, @Name holding "A%" and @Inactive holding
                ' False give "WHERE [Name] LIKE @Name AND [Inactive] = @Inactive".
                strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dt = New clsDtStore
                        ' The table is created just before filling, so a failure during Fill never
                        ' returns a partly loaded object.
                        sdaAdapter.Fill(dt)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbStore.GetDataTable: Error retrieving data from table ""Store"": " & ex.Message, _
                    ex _
            )
        End Try
        Return dt
    End Function ' GetDataTableLike

    ''' <summary>
    ''' Returns a strongly typed data table containing data from the table "Store" in the database
    ''' </summary>
    ''' <param name="strOrderBy">Name of the column for ordering the results of the SELECT command used in the table data adapter</param>
    ''' <param name="aspParams">SQL Server parameters used in the WHERE statment of the SELECT command for the table data adapter</param>
    Friend Shared Function GetDataTableLikeSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDtStore
        Dim dt As clsDtStore = Nothing
        Try

            Dim lstClauses As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"

            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
                    )
                End If
                ' The LIKE-or-equals choice depends only on the runtime type of Value, not on the
                ' parameter's declared SqlDbType. A parameter declared as a character type but
                ' holding a non-String value therefore gets "=".
                If TypeOf (spParam.Value) Is String Then
                    lstClauses.Add( _
                            "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName _
                    )
                Else
                    lstClauses.Add( _
                            "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName _
                    )
                End If
            Next
            If lstClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")
            End If
            ' The ORDER BY check uses the same pattern as GetDataTableSort and runs after the
            ' WHERE clauses are built, so a bad parameter name is reported before a bad sort text.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New System.ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' Example result: "... WHERE [City] LIKE @City ORDER BY [Name] ASC, StoreCode" when
            ' @City holds "Spring%".
            strSql &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dt = New clsDtStore
                        sdaAdapter.Fill(dt)
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' All four table methods share this message prefix and wrapping behavior.
            Throw New ApplicationException( _
                    "clsDbStore.GetDataTable: Error retrieving data from table ""Store"": " & ex.Message, _
                    ex _
            )
        End Try
        Return dt
    End Function ' GetDataTableLikeSort

#End Region ' GetDataTable Methods

#Region " GetDataSet Methods "

    ''' <summary>
    ''' Returns a strongly typed data set containing data from the table "Store" in the database
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsStore
        ' ds follows the same rule as dt in the table methods: it is non-null whenever the method
        ' returns normally.
        Dim ds As clsDsStore = Nothing
        Try

            ' There is no filter and no sort, so every row comes back in whatever order the server
            ' chooses.
            Dim strSql As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsStore
                        ' Passing "Store" makes the adapter fill the set's table of that name,
                        ' creating it if the set has none. Callers should read the result through
                        ' that table name.
                        sdaAdapter.Fill(ds, "Store")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Every data set method uses this "GetDataSet" message prefix, whichever variant
            ' failed.
            Throw New ApplicationException( _
                    "clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, _
                    ex _
            )
        End Try
        Return ds
    End Function ' GetDataSet

    ''' <summary>
    ''' Returns a strongly typed data set containing data from the table "Store" in the database
    ''' </summary>
    ''' <param name="strOrderBy">Name of the column for ordering the results of the SELECT command used in the table data adapter</param>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String _
            ) As clsDsStore
        Dim ds As clsDsStore = Nothing
        Try

            ' With no parameters to translate, the sort text is validated before the SQL is built.
            ' The check is the same pattern used by the table methods.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New System.ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' The ORDER BY comes directly after FROM because this overload never adds a WHERE
            ' clause.
            Dim strSql As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store] ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsStore
                        ' The result holds all rows of Store in the requested order, in the table
                        ' named Store.
                        sdaAdapter.Fill(ds, "Store")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, _
                    ex _
            )
        End Try
        Return ds
    End Function ' GetDataSetSort


    ''' <summary>
    ''' Returns a strongly typed data set containing data from the table "Store" in the database
    ''' </summary>
    ''' <param name="aspParams">SQL Server parameters used in the WHERE statment of the SELECT command for the table data adapter</param>
    Friend Shared Function GetDataSet( _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsStore
        ' A call with no arguments binds to the parameterless GetDataSet above, because Visual
        ' Basic prefers an overload that needs no ParamArray expansion. Both produce the same
        ' unfiltered query.
        Dim ds As clsDsStore = Nothing
        Try

            Dim lstClauses As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"

            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
                    )
                End If
                ' Name-to-column equality is built exactly as in GetDataTable, so "@ID" yields
                ' "[ID] = @ID".
                lstClauses.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName _
                )
            Next
            If lstClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsStore
                        ' The filtered rows go into the table named Store inside the new set.
                        sdaAdapter.Fill(ds, "Store")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, _
                    ex _
            )
        End Try
        Return ds
    End Function ' GetDataSet

    ''' <summary>
    ''' Returns a strongly typed data set containing data from the table "Store" in the database
    ''' </summary>
    ''' <param name="strOrderBy">Name of the column for ordering the results of the SELECT command used in the table data adapter</param>
    ''' <param name="aspParams">SQL Server parameters used in the WHERE statment of the SELECT command for the table data adapter</param>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsStore
        ' A call with only strOrderBy binds to the one-argument GetDataSetSort above rather than
        ' to this ParamArray form with an empty array.
        Dim ds As clsDsStore = Nothing
        Try

            Dim lstClauses As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"

            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
                    )
                End If
                lstClauses.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName _
                )
            Next
            If lstClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")
            End If
            ' The sort text is validated after the WHERE clauses, matching the table-returning
            ' Sort methods, so parameter name errors are reported first.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New System.ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            strSql &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The parameter objects are attached to this command, and the same sharing
                    ' restriction noted for GetDataTable applies.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsStore
                        sdaAdapter.Fill(ds, "Store")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Validation failures and database errors arrive at the caller in the same wrapped
            ' form, with the original exception as InnerException.
            Throw New ApplicationException( _
                    "clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, _
                    ex _
            )
        End Try
        Return ds
    End Function ' GetDataSetSort


    ''' <summary>
    ''' Returns a strongly typed data set containing data from the table "Store" in the database
    ''' </summary>
    ''' <param name="aspParams">SQL Server parameters used in the WHERE statment of the SELECT command for the table data adapter</param>
    Friend Shared Function GetDataSetLike( _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsStore
        Dim ds As clsDsStore = Nothing
        Try

            Dim lstClauses As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], [State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] FROM [Store]"

            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
                    )
                End If
                ' String values become LIKE tests, with any wildcards supplied by the caller
                ' inside the value. All other values use "=".
                If TypeOf (spParam.Value) Is String Then
                    lstClauses.Add( _
                            "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName _
                    )
                Else
                    lstClauses.Add( _
                            "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName _
                    )
                End If
            Next
            If lstClauses.Count > 0 Then
                ' For example, @Country holding "U%" and @ParentStoreID holding 7 give "WHERE
                ' [Country] LIKE @Country AND [ParentStoreID] = @ParentStoreID".
                strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ds = New clsDsStore
                        ' Rows matching the mixed LIKE and equality filter are loaded into the
                        ' set's Store table, in no guaranteed order because no ORDER BY is added.
                        sdaAdapter.Fill(ds, "Store")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbStore.GetDataSet: Error retrieving data from table ""Store"": " & ex.Message, _
                    ex _
            )
        End Try
        ' This line is reached only after a successful fill, so the returned set is never Nothing
        ' here.
        Return ds
    End Function ' GetDataSetLike

#End Region ' GetDataSet Methods

#End Region ' Methods

End Class ' clsDbStore
