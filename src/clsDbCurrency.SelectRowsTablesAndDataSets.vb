Partial Friend NotInheritable Class clsDbCurrency

#Region "      Get data from database"

    ' Returns the first matching row, or Nothing if not found.
    ' Each parameter is matched with "=" against the column of the same name (without the leading "@").
    ' Throws exceptions.
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) As clsDrCurrency

        ' Stays Nothing when no row matches. A caller must test for Nothing rather than expect an
        ' exception.
        Dim drReturn As clsDrCurrency = Nothing      ' Return value of this function.

        Try

            ' Each entry is built from the parameter name alone. For example "@Code" gives "[Code]
            ' = @Code", and two parameters give "[Code] = @Code AND [LocaleID] = @LocaleID". So a
            ' name must match a column of [Currency] exactly, or the server rejects the query.
            ' With no parameters no WHERE clause is added and the whole table is read.
            Dim aList As New System.Collections.Generic.List(Of String)     ' List of Parameters. Contains in each element a parameter statement, e.g. "[ReceiptNumber] = @ReceiptNumber".

            ' Create the command (Without the WHERE clause in the SQL string)
            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency]"

            ' Loop through all given parameter and:
            ' 1) Put them in aList for use with "WHERE"
            ' 2) Throw exceptions for each problem that occurs.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Test that parameter begins with "@":
                If Not oParameter.ParameterName.StartsWith("@") Then
                    ' This check runs before any connection is opened. Because it is inside the
                    ' Try, the catch below wraps this exception in a second ApplicationException,
                    ' so the caller sees this text after the "clsDbCurrency..." prefix. An unnamed
                    ' parameter also ends in an exception here.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If

                ' Put parameter information in aList for use with "WHERE":
                aList.Add("[" & oParameter.ParameterName.Trim("@"c) & "] = " & oParameter.ParameterName)

            Next

            ' Put all parameters together as an SQL WHERE string:
            If aList.Count > 0 Then strSQL += " WHERE " & Join(aList.ToArray, " AND ")

            ' Connect to server and return one row in a DataRow object:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command:
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)

                    ' 15 seconds, half the SqlCommand default of 30. A timeout raises a
                    ' SqlException, which the catch below wraps. The caller's parameter objects
                    ' are attached to this command next. A SqlParameter already held by another
                    ' command's collection is rejected, so callers should pass new parameter
                    ' objects on each call.
                    oCmdSelect.CommandTimeout = 15

                    ' Add the parameters to the command object:
                    oCmdSelect.Parameters.AddRange(aspParams)

                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        Using odtCurrency As New clsDtCurrency

                            ' Open the table:
                            oDaValnevik.Fill(odtCurrency)

                            ' Only the first row is kept when several match. The SELECT has no
                            ' ORDER BY, so which row comes first is not defined, and with no
                            ' parameters this can be any row of the table.
                            If odtCurrency.Rows.Count > 0 Then
                                drReturn = odtCurrency.Rows(0)
                            End If

                        End Using

                    End Using

                End Using
                oCnValnevik.Close()
            End Using

        Catch oEx As System.Threading.ThreadAbortException
            ' Rethrown as is, so the general catch below does not turn a thread abort into an
            ' ApplicationException.
            Throw

        Catch oEx As Exception
            ' The original exception is kept as InnerException, and its message is repeated so
            ' that logs showing only the outer message still carry the cause.
            Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

        Return drReturn

    End Function        ' GetDataRow(aspParameters)

    ' Returns the first matching row, or Nothing if not found.
    ' Parameters with string values are matched with LIKE, all others with "=".
    ' Throws exceptions.
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) As clsDrCurrency

        ' Same contract as GetDataRow(aspParams), except in how string values are compared.
        Dim drReturn As clsDrCurrency = Nothing      ' Return value of this function.

        Try

            ' A string-valued parameter produces "[Code] LIKE @Code". The caller must supply any
            ' wildcards: a value of "US%" matches every code starting with "US". A value with no
            ' wildcards behaves much like "=". An "_" or "%" inside the value is still treated as
            ' a wildcard, so such a value can match more rows than expected.
            Dim aList As New System.Collections.Generic.List(Of String)     ' List of Parameters. Contains in each element a parameter statement, e.g. "[ReceiptNumber] = @ReceiptNumber".

            ' Create the command (Without the WHERE clause in the SQL string)
            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency]"

            ' Loop through all given parameter and:
            ' 1) Put them in aList for use with "WHERE"
            ' 2) Throw exceptions for each problem that occurs.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Test that parameter begins with "@":
                If Not oParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If

                ' Put parameter information in aList for use with "WHERE" or "LIKE":
                If TypeOf oParameter.Value Is String Then
                    ' For string values we assume that LIKE is wanted rather than =
                    aList.Add("[" & oParameter.ParameterName.Trim("@"c) & "] LIKE " & oParameter.ParameterName)
                Else
                    ' Every value that is not a String uses "=", including DBNull.Value. Under the
                    ' default ANSI_NULLS setting "= NULL" is never true, so a null value matches
                    ' no rows rather than the rows that hold NULL.
                    aList.Add("[" & oParameter.ParameterName.Trim("@"c) & "] = " & oParameter.ParameterName)
                End If

            Next

            ' Put all parameters together as an SQL WHERE string:
            If aList.Count > 0 Then strSQL += " WHERE " & Join(aList.ToArray, " AND ")

            ' Connect to server and return one row in a DataRow object:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command:
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)

                    oCmdSelect.CommandTimeout = 15

                    ' Add the parameters to the command object:
                    oCmdSelect.Parameters.AddRange(aspParams)

                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        Using odtCurrency As New clsDtCurrency

                            ' Open the table:
                            oDaValnevik.Fill(odtCurrency)

                            If odtCurrency.Rows.Count > 0 Then
                                ' As in GetDataRow, only the first row is returned, and the order
                                ' is not defined.
                                drReturn = odtCurrency.Rows(0)
                            End If

                        End Using

                    End Using

                End Using
                oCnValnevik.Close()
            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

        Return drReturn

    End Function        ' GetDataRowLike(aspParameters)

    ' Selects one row from the database and returns it as
    ' a data row. The returned value will be "Nothing" if
    ' no result was found. 
    ' PK = ID
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrCurrency

        ' The lookup is by ID through a parameter, so no name checks are needed. Returns Nothing
        ' when the ID is not present.
        Dim drReturn As clsDrCurrency = Nothing      ' Return value of this function.

        Try

            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency] " & _
                    "WHERE [ID] = @ID"

            ' Connect to server and return a row in a DataRow object:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command (note the use of parameters):
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)
                    ' AddWithValue below infers the SQL type from the Integer argument, so @ID is
                    ' sent as int.
                    oCmdSelect.CommandTimeout = 15

                    ' Add the parameters to the command object:
                    oCmdSelect.Parameters.AddWithValue("@ID", intID)


                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        Using odtCurrency As New clsDtCurrency

                            ' Open the table:
                            oDaValnevik.Fill(odtCurrency)

                            If odtCurrency.Rows.Count > 0 Then
                                drReturn = odtCurrency.Rows(0)
                            End If

                        End Using

                    End Using

                End Using
                oCnValnevik.Close()
            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

        Return drReturn

    End Function        ' GetDataRow(intID)

    ' Return a list of Currency as DataTable.
    Friend Shared Function GetDataTable() As clsDtCurrency

        Try

            ' No ORDER BY, so row order is whatever the server returns. Use GetDataTableSort when
            ' order matters.
            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency]"

            ' Connect to server and return all records in a table structure:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command:
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)
                    oCmdSelect.CommandTimeout = 15

                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        ' Create output object:
                        Dim odtResult As New clsDtCurrency

                        ' Open the table:
                        oDaValnevik.Fill(odtResult)

                        ' Returning here leaves the Using blocks, which disposes the adapter and
                        ' the command and closes the connection. The result table is deliberately
                        ' outside any Using, so it stays usable by the caller.
                        Return odtResult

                    End Using

                End Using

                oCnValnevik.Close()

            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

    End Function        ' GetDataTable

    ' Return a list of Currency as DataTable, sorted by the sort key.
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtCurrency

        Try

            ' GetSafeOrderBy runs while this string is built, before any connection is opened. A
            ' rejected key therefore fails fast, but its ApplicationException is wrapped again by
            ' the catch at the end of this function.
            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency] " & _
                    "ORDER BY " & GetSafeOrderBy(strOrderBy)

            ' Connect to server and return all records in a table structure:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command:
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)
                    oCmdSelect.CommandTimeout = 15

                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        ' Create output object:
                        Dim odtResult As New clsDtCurrency()

                        ' Open the table:
                        oDaValnevik.Fill(odtResult)

                        Return odtResult

                    End Using

                End Using

                oCnValnevik.Close()

            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

    End Function        ' GetDataTableSort

    ' Returns a list of Currency as DataTable.
    ' Each parameter is matched with "=" against the column of the same name (without the leading "@").
    ' Throws exceptions.
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) As clsDtCurrency

        Try

            ' When nothing matches, an empty table is returned, not Nothing, unlike GetDataRow.
            Dim aList As New System.Collections.Generic.List(Of String)     ' List of Parameters. Contains in each element a parameter statement, e.g. "[ReceiptNumber] = @ReceiptNumber".

            ' Create the command (Without the WHERE clause in the SQL string)
            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency]"

            ' Loop through all given parameter and:
            ' 1) Put them in aList for use with "WHERE"
            ' 2) Throw exceptions for each problem that occurs.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Test that parameter begins with "@":
                If Not oParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If

                ' Put parameter information in aList for use with "WHERE":
                aList.Add("[" & oParameter.ParameterName.Trim("@"c) & "] = " & oParameter.ParameterName)

            Next

            ' Put all parameters together as an SQL WHERE string:
            If aList.Count > 0 Then strSQL += " WHERE " & Join(aList.ToArray, " AND ")

            ' Connect to server and return all matching records in a table structure:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command:
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)

                    oCmdSelect.CommandTimeout = 15

                    ' Add the parameters to the command object:
                    oCmdSelect.Parameters.AddRange(aspParams)

                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        ' Create output object:
                        Dim odtResult As New clsDtCurrency()

                        ' Open the table:
                        oDaValnevik.Fill(odtResult)

                        Return odtResult

                    End Using

                End Using

                oCnValnevik.Close()

            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

    End Function        ' GetDataTable(aspParameters)

    ' Returns a list of Currency as DataTable, sorted by the sort key.
    ' Each parameter is matched with "=" against the column of the same name (without the leading "@").
    ' Throws exceptions.
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) As clsDtCurrency

        Try

            Dim aList As New System.Collections.Generic.List(Of String)     ' List of Parameters. Contains in each element a parameter statement, e.g. "[ReceiptNumber] = @ReceiptNumber".

            ' Create the command (Without the WHERE clause in the SQL string)
            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency]"

            ' Loop through all given parameter and:
            ' 1) Put them in aList for use with "WHERE"
            ' 2) Throw exceptions for each problem that occurs.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Test that parameter begins with "@":
                If Not oParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If

                ' Put parameter information in aList for use with "WHERE":
                aList.Add("[" & oParameter.ParameterName.Trim("@"c) & "] = " & oParameter.ParameterName)

            Next

            ' Put all parameters together as an SQL WHERE string:
            If aList.Count > 0 Then strSQL += " WHERE " & Join(aList.ToArray, " AND ")

            ' ORDER BY must follow the WHERE clause, so it is appended only after the conditions
            ' are joined. Parameter names are checked before the sort key, so a bad name is
            ' reported even if the sort key is also invalid.
            strSQL += " ORDER BY " & GetSafeOrderBy(strOrderBy)

            ' Connect to server and return all matching records in a table structure:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command:
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)

                    oCmdSelect.CommandTimeout = 15

                    ' Add the parameters to the command object:
                    oCmdSelect.Parameters.AddRange(aspParams)

                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        ' Create output object:
                        Dim odtResult As New clsDtCurrency()

                        ' Open the table:
                        oDaValnevik.Fill(odtResult)

                        Return odtResult

                    End Using

                End Using

                oCnValnevik.Close()

            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

    End Function        ' GetDataTableSort(aspParameters)

    ' Return a list of Currency as DataTable.
    ' Parameters with string values are matched with LIKE, all others with "=".
    ' Throws exceptions.
    Friend Overloads Shared Function GetDataTableLike(ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) As clsDtCurrency

        Try

            ' Same LIKE rule as GetDataRowLike: string values need their own wildcards, and null
            ' values never match. An empty table is returned when nothing matches.
            Dim aList As New System.Collections.Generic.List(Of String)     ' List of Parameters. Contains in each element a parameter statement, e.g. "[ReceiptNumber] = @ReceiptNumber".

            ' Create the command (Without the WHERE clause in the SQL string)
            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency]"

            ' Loop through all given parameter and:
            ' 1) Put them in aList for use with "WHERE"
            ' 2) Throw exceptions for each problem that occurs.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Test that parameter begins with "@":
                If Not oParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If

                ' Put parameter information in aList for use with "WHERE" or "LIKE":
                If TypeOf oParameter.Value Is String Then
                    ' For string values we assume that LIKE is wanted rather than =
                    aList.Add("[" & oParameter.ParameterName.Trim("@"c) & "] LIKE " & oParameter.ParameterName)
                Else
                    aList.Add("[" & oParameter.ParameterName.Trim("@"c) & "] = " & oParameter.ParameterName)
                End If

            Next

            ' Put all parameters together as an SQL WHERE string:
            If aList.Count > 0 Then strSQL += " WHERE " & Join(aList.ToArray, " AND ")

            ' Connect to server and return all matching records in a table structure:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command:
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)

                    oCmdSelect.CommandTimeout = 15

                    ' Add the parameters to the command object:
                    oCmdSelect.Parameters.AddRange(aspParams)

                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        ' Create output object:
                        Dim odtResult As New clsDtCurrency()

                        ' Open the table:
                        oDaValnevik.Fill(odtResult)

                        Return odtResult

                    End Using

                End Using

                oCnValnevik.Close()

            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

    End Function        ' GetDataTableLike(aspParameters)

    ' Returns a list of Currency as DataTable, sorted by the sort key.
    ' Parameters with string values are matched with LIKE, all others with "=".
    ' Throws exceptions.
    Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter()) As clsDtCurrency

        Try

            Dim aList As New System.Collections.Generic.List(Of String)     ' List of Parameters. Contains in each element a parameter statement, e.g. "[ReceiptNumber] = @ReceiptNumber".

            ' Create the command (Without the WHERE clause in the SQL string)
            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency]"

            ' Loop through all given parameter and:
            ' 1) Put them in aList for use with "WHERE"
            ' 2) Throw exceptions for each problem that occurs.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Test that parameter begins with "@":
                If Not oParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If

                ' Put parameter information in aList for use with "WHERE" or "LIKE":
                If TypeOf oParameter.Value Is String Then
                    ' For string values we assume that LIKE is wanted rather than =
                    aList.Add("[" & oParameter.ParameterName.Trim("@"c) & "] LIKE " & oParameter.ParameterName)
                Else
                    aList.Add("[" & oParameter.ParameterName.Trim("@"c) & "] = " & oParameter.ParameterName)
                End If

            Next

            ' Put all parameters together as an SQL WHERE string:
            If aList.Count > 0 Then strSQL += " WHERE " & Join(aList.ToArray, " AND ")

            ' Appended after the WHERE clause for the same reason as in
            ' GetDataTableSort(strOrderBy, aspParams). The sort key is checked after the parameter
            ' names.
            strSQL += " ORDER BY " & GetSafeOrderBy(strOrderBy)

            ' Connect to server and return all matching records in a table structure:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command:
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)

                    oCmdSelect.CommandTimeout = 15

                    ' Add the parameters to the command object:
                    oCmdSelect.Parameters.AddRange(aspParams)

                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        ' Create output object:
                        Dim odtResult As New clsDtCurrency()

                        ' Open the table:
                        oDaValnevik.Fill(odtResult)

                        Return odtResult

                    End Using

                End Using

                oCnValnevik.Close()

            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

    End Function        ' GetDataTableLikeSort(aspParameters)

    ' Return a list of Currency as DataTable.
    ' PK = ID
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtCurrency

        Try

            ' Returns a table rather than a row. The table is empty when the ID is not present.
            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency] " & _
                    "WHERE [ID] = @ID"

            ' Connect to server and return the matching records in a table structure:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command (note the use of parameters):
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)
                    oCmdSelect.CommandTimeout = 15

                    ' Add the parameters to the command object:
                    oCmdSelect.Parameters.AddWithValue("@ID", intID)


                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        ' Create output object:
                        Dim odtResult As New clsDtCurrency()

                        ' Open the table:
                        oDaValnevik.Fill(odtResult)

                        Return odtResult

                    End Using

                End Using
                oCnValnevik.Close()
            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

    End Function        ' GetDataTable(intID)

    ' Return a list of Currency as DataTable, sorted by the sort key.
    ' PK = ID
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtCurrency

        Try

            ' The WHERE clause comes before ORDER BY here too. The sort key is checked while the
            ' string is built, before the connection opens.
            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency] " & _
                    "WHERE [ID] = @ID " & _
                    "ORDER BY " & GetSafeOrderBy(strOrderBy)

            ' Connect to server and return the matching records in a table structure:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command (note the use of parameters):
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)
                    oCmdSelect.CommandTimeout = 15

                    ' Add the parameters to the command object:
                    oCmdSelect.Parameters.AddWithValue("@ID", intID)


                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        ' Create output object:
                        Dim odtResult As New clsDtCurrency()

                        ' Open the table:
                        oDaValnevik.Fill(odtResult)

                        Return odtResult

                    End Using

                End Using
                oCnValnevik.Close()
            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

    End Function        ' GetDataTableSort(strOrderBy, intID)

    ' Return a list of Currency as DataSet.
    Friend Shared Function GetDataSet() As clsDsCurrency

        Try

            Dim strSQL As String = _
                    "SELECT " & _
                      "[ID], " & _
                      "[HQID], " & _
                      "[ExchangeRate], " & _
                      "[Description], " & _
                      "[Code], " & _
                      "[LocaleID], " & _
                      "[DBTimeStamp] " & _
                    "FROM [Currency]"

            ' Connect to server and return all records in a table structure:
            Using oCnValnevik As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection to the DB server:
                oCnValnevik.Open()

                ' Create the command:
                Using oCmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, oCnValnevik)
                    ' Rows go into the data set's table named "Currency". The adapter fills an
                    ' existing table with that name, or adds a new table if the data set has none.
                    ' Renaming either side therefore leaves the typed table empty.
                    oCmdSelect.CommandTimeout = 15

                    ' Create connection, command and retrieve data via an adapter:
                    Using oDaValnevik As New SqlClient.SqlDataAdapter(oCmdSelect)

                        ' Create output object:
                        Dim odsResult As New clsDsCurrency

                        ' Open the table:
                        oDaValnevik.Fill(odsResult, "Currency")

                        Return odsResult

                    End Using

                End Using

                oCnValnevik.Close()

            End Using

        Catch oEx As System.Threading.ThreadAbortException
            Throw

        Catch oEx As Exception
            Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table ""Currency"": " & oEx.Message, oEx)

        End Try

    End Function        ' GetDataSet

    ' Checks that a sort key only holds column names, each optionally followed by ASC or DESC.
    Private Shared Function GetSafeOrderBy(ByVal strOrderBy As String) As String

        ' The sort key is pasted into the SQL text as is, because ORDER BY cannot take a
        ' parameter. This pattern therefore accepts only a comma-separated list of column names,
        ' each either bracketed (any text except "[" or "]", so spaces are allowed) or a plain
        ' word of letters, digits and underscores. Each name may be followed by ASC or DESC. For
        ' example "[Code] DESC, ID" passes, while "Code;" or "Code, " fail.
        Dim strPattern As String = "^\s*(\[[^\[\]]+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[[^\[\]]+\]|\w+)(\s+(ASC|DESC))?)*\s*$"

        ' Nothing is tested first because Regex.IsMatch throws on a null input. An empty or
        ' all-blank key fails the pattern, since at least one name is required. IgnoreCase lets
        ' "asc" and "Desc" through as well.
        If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, strPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid sort key: " & strOrderBy)
        End If

        ' The key is returned unchanged. Whether each name is a real column of [Currency] is only
        ' checked by the server when the query runs, and the resulting error is wrapped by the
        ' caller's catch.
        Return strOrderBy

    End Function        ' GetSafeOrderBy

#End Region

End Class       ' clsDbCurrency
