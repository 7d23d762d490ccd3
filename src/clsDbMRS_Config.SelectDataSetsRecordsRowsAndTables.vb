' Reads rows of the MRS_Config table, each a Property and Value pair, into strongly-typed
' containers. The DataSet methods open and close their own connection. The DataTable and
' single-row methods run on a SqlConnection the caller supplies. Every method builds a SELECT,
' sets a 15-second timeout, binds parameters and lets a SqlDataAdapter fill the result. The
' ParamArray overloads turn each SqlParameter's name into a column filter joined with AND, so
' parameter names must match column names. Any failure other than a thread abort reaches the
' caller as an ApplicationException that carries the method name and keeps the original as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMRS_Config

    ''' <summary>
    ''' Get records by property as a strongly-typed DataSet
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal strProperty As String) As clsDsMRS_Config

        Try

            ' Only rows whose Property equals the argument are returned. When nothing matches, the
            ' result is a DataSet holding an empty MRS_Config table rather than Nothing.
            Const strSQL As String = "SELECT [Property], [Value] " & _
             "FROM [MRS_Config] WHERE [Property] = @Property"

            ' Opens a new connection from the configured RMS connection string, so the caller
            ' needs none. The nested Using blocks dispose the adapter, command and connection even
            ' when Fill throws.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' Fifteen seconds is the limit used by every query in this class. A query that
                    ' runs longer raises a SqlException, which the outer Catch wraps.
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the parameter's SQL type from the .NET String it
                    ' receives.
                    scCommand.Parameters.AddWithValue("@Property", strProperty)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ' Assigning to the function name sets the return value. The set must exist
                        ' before Fill, because Fill puts rows into the set's table named
                        ' MRS_Config.
                        GetDataSet = New clsDsMRS_Config

                        sdaAdapter.Fill(GetDataSet, "MRS_Config")
                    End Using
                End Using

                ' Closes explicitly before the connection's End Using disposes it.
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as is, so the general Catch below does not turn it into
            ' an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure, such as a connection, timeout or SQL error, is replaced by an
            ' ApplicationException. Its message ends with the original message, and the original
            ' is kept as InnerException.
            Throw New System.ApplicationException("clsDbMRS_Config.GetDataSet: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same Property lookup as GetDataSet but appends the caller's text after ORDER BY.
    ''' For example, strOrderBy "[Value] DESC" sorts the matching rows by Value, descending.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal strProperty As String) As clsDsMRS_Config

        Try

            Const strSQL As String = "SELECT [Property], [Value] " & _
             "FROM [MRS_Config] WHERE [Property] = @Property ORDER BY "

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' strOrderBy is joined into the SQL text, not bound as a parameter, so it must
                ' already be a valid ORDER BY list. An empty string leaves ORDER BY with nothing
                ' after it, and the server rejects the command.
                Using scCommand As New SqlCommand(strSQL & strOrderBy, scConnection)

                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@Property", strProperty)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsMRS_Config

                        sdaAdapter.Fill(GetDataSetSort, "MRS_Config")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetDataSet: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get record by primary key as a strongly-typed DataSet
    ''' </summary>
    Friend Shared Function GetRecord(ByVal strProperty As String) As clsDsMRS_Config

        Try

            ' Runs the same query as GetDataSet and returns a set even when no row matches, so
            ' callers test the table's row count rather than comparing with Nothing.
            Const strSQL As String = "SELECT [Property], [Value] " & _
             "FROM [MRS_Config] WHERE [Property] = @Property"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)

                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@Property", strProperty)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetRecord = New clsDsMRS_Config

                        sdaAdapter.Fill(GetRecord, "MRS_Config")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetRecord: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Load records into a strongly-typed DataSet using a custom predicate/parameter list
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Config

        Try
            ' Holds one "[column] = @name" predicate for each parameter, in the order the
            ' parameters were passed.
            Dim arlFieldsEqualsParam As New List(Of String)
            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

            For Each spParam As SqlParameter In aspParams

                ' The name must start with @ because the same text is both the placeholder and,
                ' once stripped, the column name. The first bad name throws, and the outer Catch
                ' wraps that exception like any other failure.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                Else
                    ' Trim removes every @ at either end of the name. For example, @Value becomes
                    ' the predicate "[Value] = @Value".
                    arlFieldsEqualsParam.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' When no parameters are passed, no WHERE clause is added and every row of the table
            ' is returned.
            If arlFieldsEqualsParam.Count > 0 Then
                ' Two parameters, @Property and @Value, produce "... FROM [MRS_Config] WHERE
                ' [Property] = @Property AND [Value] = @Value".
                strSQL &= " WHERE " & Join(arlFieldsEqualsParam.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)

                    scCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached, so each placeholder
                    ' built above has a matching bound value with the same name.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetRecord = New clsDsMRS_Config

                        sdaAdapter.Fill(GetRecord, "MRS_Config")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetRecord: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_Config

        Try
            Dim arlFieldsEqualsParam As New List(Of String)
            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ElseIf TypeOf spParam.Value Is String Then
                    ' The choice depends on the runtime type of Value. Only a String gets LIKE.
                    ' Nothing, DBNull and numbers fall through to the equality branch below.
                    arlFieldsEqualsParam.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else
                    arlFieldsEqualsParam.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            If arlFieldsEqualsParam.Count > 0 Then
                strSQL &= " WHERE " & Join(arlFieldsEqualsParam.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)

                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetRecordLike = New clsDsMRS_Config

                        ' Fills the typed table named MRS_Config inside the new set, exactly as
                        ' the other DataSet methods do.
                        sdaAdapter.Fill(GetRecordLike, "MRS_Config")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetRecord: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get the first record with an existing connection
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) _
     As clsDbMRS_Config.clsDrMRS_Config

        ' Stays Nothing when the query returns no rows, which is how the caller learns that the
        ' table is empty.
        Dim drData As clsDbMRS_Config.clsDrMRS_Config = Nothing

        Try

            ' There is no WHERE or ORDER BY, so the server decides which row comes first.
            Const strSQL As String = "SELECT [Property], [Value] " & _
             "FROM [MRS_Config]"

            ' Runs on the caller's connection and never opens or closes it here. If that
            ' connection is closed, Fill opens it for the fill and closes it again afterwards.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim tblData As New clsDbMRS_Config.clsDtMRS_Config

                    Using tblData
                        sdaAdapter.Fill(tblData)

                        ' Rows(0) is a DataRow that is narrowed to the typed row on assignment.
                        ' With zero rows, drData keeps its Nothing.
                        If tblData.Rows.Count > 0 Then drData = tblData.Rows(0)

                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

        ' Returned after the Try, so a failure never reaches this line and always surfaces as the
        ' wrapped exception.
        Return drData

    End Function

    ''' <summary>
    ''' Get the first record matching a custom predicate/parameter list
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDbMRS_Config.clsDrMRS_Config

        Dim drData As clsDbMRS_Config.clsDrMRS_Config = Nothing

        Try
            ' Builds the same AND-joined equality filter as the ParamArray GetRecord, but keeps
            ' only one row of the result.
            Dim arlFieldsEqualsParam As New List(Of String)
            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                Else
                    arlFieldsEqualsParam.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            If arlFieldsEqualsParam.Count > 0 Then
                strSQL &= " WHERE " & Join(arlFieldsEqualsParam.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' Binds the caller's parameters to the placeholders named in the filter above.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim tblData As New clsDbMRS_Config.clsDtMRS_Config

                    Using tblData
                        sdaAdapter.Fill(tblData)

                        ' Several matching rows still yield a single row. With no ORDER BY, which
                        ' one comes first is not fixed.
                        If tblData.Rows.Count > 0 Then drData = tblData.Rows(0)

                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

        Return drData

    End Function

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDbMRS_Config.clsDrMRS_Config

        Dim drData As clsDbMRS_Config.clsDrMRS_Config = Nothing

        Try
            Dim arlFieldsEqualsParam As New List(Of String)
            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ElseIf TypeOf spParam.Value Is String Then
                    ' A string value without wildcards still goes through LIKE, so it is compared
                    ' as a pattern made only of literal characters.
                    arlFieldsEqualsParam.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else
                    arlFieldsEqualsParam.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            If arlFieldsEqualsParam.Count > 0 Then
                strSQL &= " WHERE " & Join(arlFieldsEqualsParam.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim tblData As New clsDbMRS_Config.clsDtMRS_Config

                    Using tblData
                        sdaAdapter.Fill(tblData)

                        If tblData.Rows.Count > 0 Then drData = tblData.Rows(0)

                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

        Return drData

    End Function

    ''' <summary>
    ''' Get record by primary key with an existing connection
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal strProperty As String) As clsDbMRS_Config.clsDrMRS_Config

        ' Stays Nothing when no row has the given Property.
        Dim drData As clsDbMRS_Config.clsDrMRS_Config = Nothing

        Try

            ' Looks up one Property on the caller's connection, the same filter GetRecord applies
            ' on its own connection.
            Const strSQL As String = "SELECT [Property], [Value] " & _
             "FROM [MRS_Config] WHERE [Property] = @Property"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@Property", strProperty)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim tblData As New clsDbMRS_Config.clsDtMRS_Config

                    Using tblData
                        sdaAdapter.Fill(tblData)

                        ' Only the first row is kept, even if the table holds duplicate Property
                        ' values.
                        If tblData.Rows.Count > 0 Then drData = tblData.Rows(0)

                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

        Return drData

    End Function

    ''' <summary>
    ''' Get all records as a strongly-typed DataTable using an existing connection
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) _
     As clsDbMRS_Config.clsDtMRS_Config

        Try

            ' Loads every row without filtering. An empty table comes back as a typed table with
            ' zero rows, never as Nothing.
            Const strSQL As String = "SELECT [Property], [Value] " & _
             "FROM [MRS_Config]"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim tblData As New clsDbMRS_Config.clsDtMRS_Config

                    sdaAdapter.Fill(tblData)

                    ' Returning inside the Using blocks disposes the adapter and command but hands
                    ' back the filled table, which the caller then holds.
                    Return tblData
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection) As clsDbMRS_Config.clsDtMRS_Config

        Try

            Const strSQL As String = "SELECT [Property], [Value] " & _
             "FROM [MRS_Config] ORDER BY "

            ' The caller's text follows ORDER BY exactly as given. For example, "[Property]"
            ' returns all rows sorted by Property name.
            Using scCommand As New SqlCommand(strSQL & strOrderBy, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim tblData As New clsDbMRS_Config.clsDtMRS_Config

                    sdaAdapter.Fill(tblData)

                    Return tblData
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Load records into a strongly-typed DataTable using a custom predicate/parameter list
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDbMRS_Config.clsDtMRS_Config

        ' Uses the same equality filter as the ParamArray GetDataRow but returns every matching
        ' row.
        Try
            Dim arlFieldsEqualsParam As New List(Of String)
            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                Else
                    arlFieldsEqualsParam.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            If arlFieldsEqualsParam.Count > 0 Then
                strSQL &= " WHERE " & Join(arlFieldsEqualsParam.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim tblData As New clsDbMRS_Config.clsDtMRS_Config

                    sdaAdapter.Fill(tblData)
                    ' With no parameters, the SQL has no WHERE clause, so this is the whole table,
                    ' the same result the single-argument GetDataTable returns.
                    Return tblData
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDbMRS_Config.clsDtMRS_Config

        Try
            Dim arlFieldsEqualsParam As New List(Of String)
            ' The text is built in order: the SELECT, then the optional WHERE, then ORDER BY. This
            ' order keeps the statement valid whether or not any filter is present.
            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                Else
                    arlFieldsEqualsParam.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            If arlFieldsEqualsParam.Count > 0 Then
                strSQL &= " WHERE " & Join(arlFieldsEqualsParam.ToArray, " AND ")
            End If

            ' ORDER BY is appended after the WHERE clause. For example, parameter @Value with
            ' strOrderBy "[Property]" gives "... WHERE [Value] = @Value ORDER BY [Property]". With
            ' no parameters it gives "... FROM [MRS_Config] ORDER BY [Property]".
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim tblData As New clsDbMRS_Config.clsDtMRS_Config

                    sdaAdapter.Fill(tblData)
                    ' Returns the filtered, sorted table. The command and adapter are disposed as
                    ' the Using blocks exit.
                    Return tblData
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table " & _
             """MRS_Config"": " & ex.Message, ex)
        End Try

    End Function


End Class
