Option Explicit On
Option Strict On

Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbShipTo

    ''' <summary>
    ''' Retrieves a record based on the primary key field(s)
    ''' </summary>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="intID">ID</param>
    ''' <returns>A populated instance of clsDsShipTo</returns>
    ''' <remarks>If no matching record is found, the returned dataset will contain no data</remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                               ByVal intID As Int32 _
                                              ) As clsDsShipTo

        ' Looks up a single ID; if nothing matches, the dataset comes back empty rather than
        ' Nothing.
        Try

            ' Fixed text with the ID as a parameter, so this query needs no name checks.
            Const strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Fifteen seconds, half the ADO.NET default of 30. A slow query fails here and
                ' reaches the caller wrapped by the handler below.
                scCommand.CommandTimeout = 15
                With scCommand.Parameters
                    ' The Int32 argument makes AddWithValue send @ID as an int.
                    .AddWithValue("@ID", intID)
                End With

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    GetRecord = New clsDsShipTo()
                    ' The source table name "ShipTo" directs the rows into the dataset table of
                    ' that name.
                    sdaAdaptor.Fill(GetRecord, "ShipTo")
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            ' Rethrown without wrapping so the abort keeps its own type instead of turning into an
            ' ApplicationException.
            Throw

        Catch Ex As Exception
            ' Every other failure, including timeouts and bad column names, is wrapped with the
            ' method and table name. The original error stays as InnerException.
            Throw New System.ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

    End Function 'GetRecord


    ''' <summary>
    ''' Retrieves one or more records based on the values passed in aspParams
    ''' </summary>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="aspParams">Parameters to be used to retrieve data</param>
    ''' <returns>A populated instance of clsDsShipTo</returns>
    ''' <remarks>If no matching records are found, the returned dataset will contain no data</remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                               ByVal ParamArray aspParams() As SqlParameter _
                                              ) As clsDsShipTo

        ' Builds an equality filter from the parameters, one column per parameter, all joined with
        ' AND.
        Try

            Dim arlFields As New List(Of String)
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            ' Each parameter name doubles as a column name, so give each column only once. A
            ' repeated name declares the same SQL variable twice and the query fails.
            For Each spParam As SqlParameter In aspParams
                ' The name is used as the SQL placeholder as well as the source of the column
                ' name, so the '@' is required. It is checked before anything is sent.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trimming '@' gives the column name. For example, "@CustomerID" becomes
                ' "[CustomerID] = @CustomerID", so the name must match a ShipTo column exactly.
                arlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters there is no WHERE clause, and every row in ShipTo is returned.
            If arlFields.Count > 0 Then
                strSql &= " WHERE " & Join(arlFields.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached to this command. A parameter can
                ' belong to only one command's collection, so pass new ones on each call.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    GetRecord = New clsDsShipTo()
                    sdaAdaptor.Fill(GetRecord, "ShipTo")
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

    End Function 'GetRecord


    ''' <summary>
    ''' Retrieves one or more records based on the values passed in aspParams
    ''' </summary>
    ''' <param name="scConnection">A valid instance of SqlConnection</param>
    ''' <param name="aspParams">Parameters to be used to retrieve data</param>
    ''' <returns>A populated instance of clsDsShipTo</returns>
    ''' <remarks>If no matching records are found, the returned dataset will contain no data. String values are compared using "LIKE"</remarks>
    Friend Overloads Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                                                   ByVal ParamArray aspParams() As SqlParameter _
                                                  ) As clsDsShipTo

        ' Same as the parameter form of GetRecord, except that string values are matched with
        ' LIKE.
        Try

            Dim arlFields As New List(Of String)
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only values that are actually String get LIKE. Wildcards must be in the value
                ' itself, e.g. "Smith%". Numbers, dates, DBNull and Nothing all fall through to
                ' "=".
                If TypeOf spParam.Value Is String Then
                    arlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arlFields.Count > 0 Then
                strSql &= " WHERE " & Join(arlFields.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    GetRecordLike = New clsDsShipTo()
                    sdaAdaptor.Fill(GetRecordLike, "ShipTo")
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

    End Function 'GetRecordLike


    ''' <summary>
    ''' Retrieves the first record in the ShipTo table
    ''' </summary>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="stTransaction">A valid, open instance of SqlTransaction</param>
    ''' <returns>A populated instance of clsDrShipTo</returns>
    ''' <remarks>If no matching record is found, Nothing is returned</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                                ByVal stTransaction As SqlTransaction _
                                               ) As clsDbShipTo.clsDrShipTo

        ' Returns one row from an unfiltered read of the whole table, or Nothing when the table is
        ' empty.
        Try

            Const strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            ' The transaction is passed to the command because ADO.NET refuses to run a command on
            ' a connection with a pending local transaction unless that transaction is attached.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                Dim dtTable As clsDbShipTo.clsDtShipTo

                scCommand.CommandTimeout = 15

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    dtTable = New clsDbShipTo.clsDtShipTo()

                    Using (dtTable)
                        sdaAdaptor.Fill(dtTable)

                        ' There is no ORDER BY, so the server decides which row comes first.
                        If dtTable.Rows.Count > 0 Then
                            Return DirectCast(dtTable.Rows(0), clsDbShipTo.clsDrShipTo)
                        End If

                    End Using
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

        ' Reached only when no row was found, because a found row returns from inside the Using
        ' blocks.
        Return Nothing

    End Function 'GetDataRow


    ''' <summary>
    ''' Retrieves one record based on the values passed in aspParams
    ''' </summary>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="stTransaction">A valid, open instance of SqlTransaction</param>
    ''' <param name="aspParams">Parameters to be used to retrieve data</param>
    ''' <returns>A populated instance of clsDrShipTo</returns>
    ''' <remarks>If no matching record is found, Nothing is returned</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                                ByVal stTransaction As SqlTransaction, _
                                                ByVal ParamArray aspParams() As SqlParameter _
                                               ) As clsDbShipTo.clsDrShipTo

        ' Equality filter as in GetRecord, run inside the caller's transaction. Only the first
        ' matching row is returned.
        Try

            ' The same rules apply: each name starts with '@', names match ShipTo columns, and
            ' none repeats. No parameters means the whole table.
            Dim arlFields As New List(Of String)
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                arlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arlFields.Count > 0 Then
                strSql &= " WHERE " & Join(arlFields.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                Dim dtTable As clsDbShipTo.clsDtShipTo

                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    dtTable = New clsDbShipTo.clsDtShipTo()

                    Using (dtTable)
                        sdaAdaptor.Fill(dtTable)

                        ' If several rows match, the rest are dropped, and without ORDER BY which
                        ' one is kept is up to the server.
                        If dtTable.Rows.Count > 0 Then
                            Return DirectCast(dtTable.Rows(0), clsDbShipTo.clsDrShipTo)
                        End If

                    End Using
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

        Return Nothing

    End Function 'GetDataRow


    ''' <summary>
    ''' Retrieves one record based on the values passed in aspParams
    ''' </summary>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="stTransaction">A valid, open instance of SqlTransaction</param>
    ''' <param name="aspParams">Parameters to be used to retrieve data</param>
    ''' <returns>A populated instance of clsDrShipTo</returns>
    ''' <remarks>If no matching record is found, Nothing is returned. String values are compared using "LIKE"</remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                                    ByVal stTransaction As SqlTransaction, _
                                                    ByVal ParamArray aspParams() As SqlParameter _
                                                   ) As clsDbShipTo.clsDrShipTo

        ' Single-row version with LIKE for String values and "=" for everything else. It runs in
        ' the caller's transaction.
        Try

            Dim arlFields As New List(Of String)
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only a String value gets LIKE. Its wildcards come from the caller.
                If TypeOf spParam.Value Is String Then
                    arlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arlFields.Count > 0 Then
                strSql &= " WHERE " & Join(arlFields.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                Dim dtTable As clsDbShipTo.clsDtShipTo

                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    dtTable = New clsDbShipTo.clsDtShipTo()

                    Using (dtTable)
                        sdaAdaptor.Fill(dtTable)

                        ' Only the first match is returned; extra matches are ignored.
                        If dtTable.Rows.Count > 0 Then
                            Return DirectCast(dtTable.Rows(0), clsDbShipTo.clsDrShipTo)
                        End If

                    End Using
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

        Return Nothing

    End Function 'GetDataRowLike


    ''' <summary>
    ''' Retrieves one record based on the primary key field(s)
    ''' </summary>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="stTransaction">A valid, open instance of SqlTransaction</param>
    ''' <param name="intID">ID</param>
    ''' <returns>A populated instance of clsDrShipTo</returns>
    ''' <remarks>If no matching record is found, Nothing is returned</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                                ByVal stTransaction As SqlTransaction, _
                                                ByVal intID As Int32 _
                                               ) As clsDbShipTo.clsDrShipTo

        ' Primary key lookup inside the caller's transaction. Returns Nothing when the ID is
        ' absent.
        Try

            Const strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                Dim dtTable As clsDbShipTo.clsDtShipTo

                scCommand.CommandTimeout = 15
                With scCommand.Parameters
                    ' The Int32 argument makes AddWithValue send @ID as an int.
                    .AddWithValue("@ID", intID)
                End With

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    dtTable = New clsDbShipTo.clsDtShipTo()

                    Using (dtTable)
                        sdaAdaptor.Fill(dtTable)

                        If dtTable.Rows.Count > 0 Then
                            Return DirectCast(dtTable.Rows(0), clsDbShipTo.clsDrShipTo)
                        End If

                    End Using
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

        Return Nothing

    End Function 'GetDataRow


    ''' <summary>
    ''' Retrieves all records in the ShipTo table
    ''' </summary>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="stTransaction">A valid, open instance of SqlTransaction</param>
    ''' <returns>A populated instance of clsDtShipTo</returns>
    ''' <remarks>If no records are found, the returned datatable will contain no data</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                                  ByVal stTransaction As SqlTransaction _
                                                 ) As clsDbShipTo.clsDtShipTo

        ' Reads every row into the typed table. An empty table gives an empty result, not Nothing.
        Try

            Const strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    GetDataTable = New clsDbShipTo.clsDtShipTo()
                    ' Fill has no source table name here, so the rows go straight into the typed
                    ' table passed in.
                    sdaAdaptor.Fill(GetDataTable)
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

    End Function 'GetDataTable


    ''' <summary>
    ''' Retrieves all records in the ShipTo table
    ''' </summary>
    ''' <param name="strOrderBy">field(s) by which the data should be ordered</param>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="stTransaction">A valid, open instance of SqlTransaction</param>
    ''' <returns>A populated instance of clsDtShipTo</returns>
    ''' <remarks>If no records are found, the returned datatable will contain no data</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                                      ByVal scConnection As SqlConnection, _
                                                      ByVal stTransaction As SqlTransaction _
                                                     ) As clsDbShipTo.clsDtShipTo

        ' Whole table, sorted by the caller's text.
        Try

            ' strOrderBy is pasted in as SQL text, e.g. "[City], [Name] DESC". An empty or
            ' malformed value fails at the server and comes back wrapped.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDbShipTo.clsDtShipTo()
                    sdaAdaptor.Fill(GetDataTableSort)
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

    End Function 'GetDataTableSort


    ''' <summary>
    ''' Retrieves one or more records based on the values passed in aspParams
    ''' </summary>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="stTransaction">A valid, open instance of SqlTransaction</param>
    ''' <param name="aspParams">Parameters to be used to retrieve data</param>
    ''' <returns>A populated instance of clsDtShipTo</returns>
    ''' <remarks>If no matching records are found, the returned datatable will contain no data</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                                  ByVal stTransaction As SqlTransaction, _
                                                  ByVal ParamArray aspParams() As SqlParameter _
                                                 ) As clsDbShipTo.clsDtShipTo

        ' Equality filter as in GetRecord, returning every match as a table inside the caller's
        ' transaction.
        Try

            Dim arlFields As New List(Of String)
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                arlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arlFields.Count > 0 Then
                strSql &= " WHERE " & Join(arlFields.ToArray(), " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached to this command, so pass new ones
                ' on each call.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    GetDataTable = New clsDbShipTo.clsDtShipTo()
                    sdaAdaptor.Fill(GetDataTable)
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

    End Function 'GetDataTable


    ''' <summary>
    ''' Retrieves one or more records based on the values passed in aspParams
    ''' </summary>
    ''' <param name="strOrderBy">field(s) by which the data should be ordered</param>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="stTransaction">A valid, open instance of SqlTransaction</param>
    ''' <param name="aspParams">Parameters to be used to retrieve data</param>
    ''' <returns>A populated instance of clsDtShipTo</returns>
    ''' <remarks>If no matching records are found, the returned datatable will contain no data</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                                      ByVal scConnection As SqlConnection, _
                                                      ByVal stTransaction As SqlTransaction, _
                                                      ByVal ParamArray aspParams() As SqlParameter _
                                                     ) As clsDbShipTo.clsDtShipTo

        ' Filtered and sorted read. The filter follows the same naming rules as GetRecord.
        Try

            Dim arlFields As New List(Of String)
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                arlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arlFields.Count > 0 Then
                strSql &= " WHERE " & Join(arlFields.ToArray(), " AND ")
            End If
            ' ORDER BY must come after WHERE, so it is appended only once the filter is complete.
            ' With no parameters, the query is just the full table sorted.
            strSql &= " ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDbShipTo.clsDtShipTo()
                    sdaAdaptor.Fill(GetDataTableSort)
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

    End Function 'GetDataTableSort


    ''' <summary>
    ''' Retrieves one or more records based on the values passed in aspParams
    ''' </summary>
    ''' <param name="scConnection">A valid, open connection to an instance of Microsoft SQL Server</param>
    ''' <param name="stTransaction">A valid, open instance of SqlTransaction</param>
    ''' <param name="aspParams">Parameters to be used to retrieve data</param>
    ''' <returns>A populated instance of clsDtShipTo</returns>
    ''' <remarks>If no matching records are found, the returned datatable will contain no data. String values are compared using "LIKE"</remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                                      ByVal stTransaction As SqlTransaction, _
                                                      ByVal ParamArray aspParams() As SqlParameter _
                                                     ) As clsDbShipTo.clsDtShipTo

        ' Returns every match as a table, with LIKE for String values and "=" for everything else.
        ' Runs in the caller's transaction.
        Try

            Dim arlFields As New List(Of String)
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only a String value gets LIKE. A value with no wildcards behaves much like "=",
                ' apart from LIKE's own handling of characters such as '_' and '['.
                If TypeOf spParam.Value Is String Then
                    arlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arlFields.Count > 0 Then
                strSql &= " WHERE " & Join(arlFields.ToArray(), " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdaptor As New SqlDataAdapter(scCommand)
                    GetDataTableLike = New clsDbShipTo.clsDtShipTo()
                    ' No rows yields an empty typed table, not Nothing.
                    sdaAdaptor.Fill(GetDataTableLike)
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New System.ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & Ex.Message, Ex)

        End Try

    End Function 'GetDataTableLike

End Class 'clsDbShipTo
