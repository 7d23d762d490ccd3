' Reads rows from the ShippingService table over a SqlConnection supplied by the caller, and
' returns either one typed clsDrShippingService row or a filled clsDtShippingService table. Each
' method uses the same fixed column list. Some methods add a WHERE clause built from the names of
' the SqlParameter objects passed in, using equality or, in the Like variants, LIKE for string
' values. Some add an ORDER BY from the caller's text. The query then runs through a
' SqlDataAdapter with a 15-second timeout. The methods share no state and can be called in any
' order. Any failure other than a thread abort reaches the caller as an ApplicationException that
' wraps the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingService

#Region "Sql DataRow"

    ''' <summary>
    ''' Retrieves a single row of data from table: ShippingService
    ''' </summary>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <param name="aspParams">An array of <see cref="T:System.Data.SqlClient.SqlParameter"/></param>
    ''' <returns>A single strongly-typed data row in a <see cref="clsDrShippingService"/> object</returns>
    ''' <remarks>Returns nothing if no row found</remarks>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingService
        ' Stays Nothing unless the query returns at least one row; that is how the "no row found"
        ' result is signalled.
        Dim drToReturn As clsDrShippingService = Nothing

        ' Every exception raised inside is caught and rewrapped, including the missing-'@'
        ' ApplicationException below. The caller therefore sees an ApplicationException whose
        ' message holds both the method prefix and the original message.
        Try
            ' Collects one condition per parameter. The conditions are joined with AND, so a row
            ' must match every parameter supplied.
            Dim lstFilter As New Generic.List(Of String)
            ' Fill matches the result columns to the typed table's columns by name, so these
            ' bracketed names decide where each value lands.
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService]"

            ' An empty ParamArray skips the loop and leaves no WHERE clause, so the first row of
            ' the whole table is returned. Without ORDER BY, the server does not promise which row
            ' that is.
            For Each sp As SqlParameter In aspParams
                ' The column name is taken from the parameter name, so each parameter must be
                ' named "@" followed by the exact column it filters.
                If sp.ParameterName.StartsWith("@") = False Then
                    ' Stops the call before any SQL is sent, so a partly built filter is never
                    ' run.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                ' Example: a parameter named "@CarrierID" gives "[CarrierID] = @CarrierID". The
                ' value stays in the parameter and is never written into the SQL text.
                lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            ' With "@CarrierID" and "@Name", the statement ends "FROM [ShippingService] WHERE
            ' [CarrierID] = @CarrierID AND [Name] = @Name".
            If lstFilter.Count > 0 Then strSql = strSql & " WHERE " & Join(lstFilter.ToArray(), " AND ")

            ' The connection is only borrowed and is not disposed here. SqlDataAdapter.Fill opens
            ' a closed connection and closes it again afterwards, and leaves an already open
            ' connection open.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' In seconds. A query that runs longer fails with a SqlException, which the catch
                ' below wraps.
                scCommand.CommandTimeout = 15
                ' Attaches the caller's own parameter objects, whose names match the placeholders
                ' written into the filter above.
                scCommand.Parameters.AddRange(aspParams)

                ' The adapter uses scCommand as its SelectCommand, so the filter and parameters
                ' built above are what Fill runs.
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' The temporary typed table lives only inside this block; only one of its rows
                    ' is handed out.
                    Using dtTemp As New clsDtShippingService
                        ' Runs the command and adds one row to dtTemp for each record returned.
                        sdaAdapter.Fill(dtTemp)

                        ' Zero rows leaves drToReturn as Nothing.
                        If dtTemp.Rows.Count > 0 Then
                            ' Only the first match is kept. If the filter matches several rows the
                            ' rest are discarded, and the server decides which comes first because
                            ' there is no ORDER BY.
                            drToReturn = dtTemp.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error by the
            ' general catch below.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended after
            ' the table name.
            Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

        ' Reached only when no exception escaped, so Nothing here always means no matching row.
        Return drToReturn
    End Function

    ''' <summary>
    ''' Retrieves a single row of data from table: ShippingService
    ''' </summary>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <param name="aspParams">An array of <see cref="T:System.Data.SqlClient.SqlParameter"/></param>
    ''' <returns>A single strongly-typed data row in a <see cref="clsDrShippingService"/> object</returns>
    ''' <remarks>Returns nothing if no row found</remarks>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingService
        ' Same contract as GetDataRow: Nothing means no row matched.
        Dim drToReturn As clsDrShippingService = Nothing

        Try
            Dim lstFilter As New Generic.List(Of String)
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService]"

            ' Each parameter still becomes one ANDed condition, but the operator depends on the
            ' runtime type of its value.
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                ' Only a value whose runtime type is String takes LIKE. Numbers, dates, booleans
                ' and DBNull.Value use equality. Example: @Name = "Ground%" gives "[Name] LIKE
                ' @Name", and @CarrierID = 3 gives "[CarrierID] = @CarrierID".
                If TypeOf sp.Value Is String Then
                    ' The caller puts any % or _ wildcards into the value itself. A string without
                    ' wildcards matches as an equality test would.
                    lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' DBNull.Value lands here, and under the default ANSI_NULLS setting "= NULL"
                    ' matches no row.
                    lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            ' Mixed conditions are joined the same way, e.g. "WHERE [Name] LIKE @Name AND
            ' [CarrierID] = @CarrierID".
            If lstFilter.Count > 0 Then strSql = strSql & " WHERE " & Join(lstFilter.ToArray(), " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameter values are sent unchanged; LIKE versus = was decided only in the
                ' SQL text.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtTemp As New clsDtShippingService
                        ' Fills a fresh typed table for each call, so results from earlier calls
                        ' never mix in.
                        sdaAdapter.Fill(dtTemp)

                        If dtTemp.Rows.Count > 0 Then
                            ' Only the first matching row is returned, even when a broad pattern
                            ' such as "%" matches many.
                            drToReturn = dtTemp.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' Keeps a thread abort out of the wrapping below.
            Throw
        Catch ex As Exception
            ' Wraps the failure with the original exception as InnerException.
            Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

        ' Nothing when no row satisfied every condition.
        Return drToReturn
    End Function

    ''' <summary>
    ''' Retrieves a single row of data from table: ShippingService
    ''' </summary>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <param name="intID">The ID to retrieve a row for.</param>
    ''' <returns>A single strongly-typed data row in a <see cref="clsDrShippingService"/> object</returns>
    ''' <remarks>Returns nothing if no row found</remarks>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrShippingService
        ' Nothing is returned when no row has this ID.
        Dim drToReturn As clsDrShippingService = Nothing

        Try
            ' The filter is fixed to the ID column, so no name check is needed and @ID is the only
            ' parameter.
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer argument.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtTemp As New clsDtShippingService
                        ' Fill opens the borrowed connection if it is closed and restores its
                        ' state afterwards.
                        sdaAdapter.Fill(dtTemp)

                        If dtTemp.Rows.Count > 0 Then
                            ' If several rows shared this ID, only the first returned would be
                            ' kept.
                            drToReturn = dtTemp.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' A thread abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' Any other failure, such as a timeout or closed database, becomes an
            ' ApplicationException carrying the original.
            Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

        ' Nothing for an ID that has no row.
        Return drToReturn
    End Function

#End Region 'Sql DataRow

#Region "Sql DataTable"

    ''' <summary>
    ''' Retrieves all rows and columns from table: ShippingService
    ''' </summary>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <returns>A strongly-typed data table in a <see cref="clsDtShippingService"/> object</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtShippingService
        ' Left unassigned if Fill fails, but every catch rethrows, so Return is reached only after
        ' Fill has filled it.
        Dim dtToReturn As clsDtShippingService
        Try
            ' No WHERE and no ORDER BY: every row of the table, in whatever order the server
            ' returns.
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService]"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' Same 15-second limit as the other queries; a large table that takes longer ends
                ' in the wrapped exception.
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' A new table is made for each call and returned undisposed, so the caller
                    ' owns it.
                    dtToReturn = New clsDtShippingService
                    ' An empty table has zero rows here rather than being Nothing.
                    sdaAdapter.Fill(dtToReturn)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        ' Always a table object, possibly with no rows.
        Return dtToReturn
    End Function

    ''' <summary>
    ''' Retrieves all rows and columns from table: ShippingService
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause to sort results by, ex: "SomeColumn DESC, AnotherColumn ASC"</param>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <returns>A strongly-typed data table in a <see cref="clsDtShippingService"/> object</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtShippingService
        Dim dtToReturn As clsDtShippingService
        Try
            ' strOrderBy is appended after ORDER BY as written, e.g. "[Name] ASC, [ID] DESC". An
            ' empty string leaves a bare ORDER BY, which the server rejects, and that reaches the
            ' caller as an ApplicationException.
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService] ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtToReturn = New clsDtShippingService
                    ' Rows arrive already sorted by the server; Fill keeps that order in the
                    ' table.
                    sdaAdapter.Fill(dtToReturn)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrapped message covers failures caused by the ordering text as well as
            ' connection errors.
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtToReturn
    End Function

    ''' <summary>
    ''' Retrieves all rows and columns from table: ShippingService
    ''' </summary>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <param name="aspParams">An array of <see cref="T:System.Data.SqlClient.SqlParameter"/></param>
    ''' <returns>A strongly-typed data table in a <see cref="clsDtShippingService"/> object</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingService
        Dim dtToReturn As clsDtShippingService
        Try
            Dim lstFilter As New Generic.List(Of String)
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService]"

            ' Uses the same rule as GetDataRow: each name is "@" plus a column, and the conditions
            ' are ANDed.
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            ' With no parameters this returns the whole table, just like the overload that takes
            ' only the connection.
            If lstFilter.Count > 0 Then strSql = strSql & " WHERE " & Join(lstFilter.ToArray(), " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's parameter objects are attached as they are, matching the
                ' placeholders above.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtToReturn = New clsDtShippingService
                    ' Every matching row is kept, unlike GetDataRow, which keeps only the first.
                    sdaAdapter.Fill(dtToReturn)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        ' An empty table, not Nothing, when nothing matches.
        Return dtToReturn
    End Function

    ''' <summary>
    ''' Retrieves all rows and columns from table: ShippingService
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause to sort results by, ex: "SomeColumn DESC, AnotherColumn ASC"</param>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <param name="aspParams">An array of <see cref="T:System.Data.SqlClient.SqlParameter"/></param>
    ''' <returns>A strongly-typed data table in a <see cref="clsDtShippingService"/> object</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingService
        Dim dtToReturn As clsDtShippingService
        Try
            Dim lstFilter As New Generic.List(Of String)
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService]"

            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            ' The filter must come before ORDER BY in the statement, which is why the sort text is
            ' added only after this line.
            If lstFilter.Count > 0 Then strSql = strSql & " WHERE " & Join(lstFilter.ToArray(), " AND ")

            ' Example: "@CarrierID" with "[Name]" gives "... WHERE [CarrierID] = @CarrierID ORDER
            ' BY [Name]". With no parameters the statement is just the full table sorted.
            strSql = strSql & " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Only the filter values are parameters; the ordering text is part of the SQL
                ' string.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtToReturn = New clsDtShippingService
                    ' Fills a new table that goes to the caller.
                    sdaAdapter.Fill(dtToReturn)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtToReturn
    End Function

    ''' <summary>
    ''' Retrieves all rows and columns from table: ShippingService
    ''' </summary>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <param name="aspParams">An array of <see cref="T:System.Data.SqlClient.SqlParameter"/></param>
    ''' <returns>A strongly-typed data table in a <see cref="clsDtShippingService"/> object</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingService
        Dim dtToReturn As clsDtShippingService
        Try
            Dim lstFilter As New Generic.List(Of String)
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService]"

            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                ' The operator follows the value's type, not the column's: a numeric column
                ' filtered with a String value also gets LIKE.
                If TypeOf sp.Value Is String Then
                    lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            ' All conditions, LIKE or =, must hold together for a row to be returned.
            If lstFilter.Count > 0 Then strSql = strSql & " WHERE " & Join(lstFilter.ToArray(), " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Attaches the caller's parameters, whose names match the placeholders above.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtToReturn = New clsDtShippingService
                    ' Every row that fits the patterns is returned, in the server's order.
                    sdaAdapter.Fill(dtToReturn)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        ' An empty table when no row fits.
        Return dtToReturn
    End Function

    ''' <summary>
    ''' Retrieves all rows and columns from table: ShippingService
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause to sort results by, ex: "SomeColumn DESC, AnotherColumn ASC"</param>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <param name="aspParams">An array of <see cref="T:System.Data.SqlClient.SqlParameter"/></param>
    ''' <returns>A strongly-typed data table in a <see cref="clsDtShippingService"/> object</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingService
        Dim dtToReturn As clsDtShippingService
        Try
            Dim lstFilter As New Generic.List(Of String)
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService]"

            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                ' Same rule as GetDataTableLike: String values use LIKE, and every other value
                ' uses equality.
                If TypeOf sp.Value Is String Then
                    lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If lstFilter.Count > 0 Then strSql = strSql & " WHERE " & Join(lstFilter.ToArray(), " AND ")
            ' Example: @Name = "Exp%", @CarrierID = 2 and strOrderBy "[Name]" give "WHERE [Name]
            ' LIKE @Name AND [CarrierID] = @CarrierID ORDER BY [Name]". The conditions follow the
            ' order the parameters were passed in.
            strSql = strSql & " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtToReturn = New clsDtShippingService
                    ' Sorted, filtered rows go into a new table owned by the caller.
                    sdaAdapter.Fill(dtToReturn)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        ' Reached only after a successful Fill.
        Return dtToReturn
    End Function

    ''' <summary>
    ''' Retrieves all rows and columns from table: ShippingService
    ''' </summary>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <param name="intID">The ID to retrieve a row for.</param>
    ''' <returns>A strongly-typed data table in a <see cref="clsDtShippingService"/> object</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtShippingService
        Dim dtToReturn As clsDtShippingService
        Try
            ' Returns every row with this ID as a table rather than a single row; an unknown ID
            ' gives an empty table.
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Passed as an Int parameter inferred from intID, never written into the SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtToReturn = New clsDtShippingService
                    ' Zero rows or more; the table itself is never Nothing.
                    sdaAdapter.Fill(dtToReturn)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtToReturn
    End Function

    ''' <summary>
    ''' Retrieves all rows and columns from table: ShippingService
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause to sort results by, ex: "SomeColumn DESC, AnotherColumn ASC"</param>
    ''' <param name="scConnection">The <see cref="T:System.Data.SqlClient.SqlConnection"/></param>
    ''' <param name="intID">The ID to retrieve a row for.</param>
    ''' <returns>A strongly-typed data table in a <see cref="clsDtShippingService"/> object</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtShippingService
        Dim dtToReturn As clsDtShippingService
        Try
            ' ORDER BY follows the fixed @ID filter, so it only orders rows that share this ID.
            Dim strSql As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The same single Int parameter as the unsorted overload.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtToReturn = New clsDtShippingService
                    ' Fills a new table in the requested order.
                    sdaAdapter.Fill(dtToReturn)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Covers both a bad ordering text and connection or timeout failures, with the
            ' original as InnerException.
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        ' A table with zero or more rows for intID.
        Return dtToReturn
    End Function

#End Region 'Sql DataTable

End Class
