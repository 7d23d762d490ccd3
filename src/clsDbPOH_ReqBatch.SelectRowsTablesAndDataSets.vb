' Reads rows of the POH_ReqBatch table from SQL Server into typed row, table and data set
' wrappers. Every method selects the same five columns and may add a WHERE clause, built either
' from an @ID parameter or from the names of the caller's SqlParameters. Some methods also add an
' ORDER BY text, which must first pass a column-list pattern check. Each call opens its own
' connection from Settings.RmsConnectionString, fills the wrapper through a SqlDataAdapter and
' disposes the connection, command and adapter, so calls share no state and need no particular
' order. The Like variants compare String values with LIKE and all other values with =. Any
' failure other than a thread abort reaches the caller as an ApplicationException wrapping the
' cause.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbPOH_ReqBatch
    ''' <summary>
    ''' Return a single DataRow object (wrapped in a clsDrPOH_ReqBatch object)
    ''' </summary>
    ''' <remarks>Matches parameters using LIKE. Fields containing Text/String cause string handling.</remarks>
    Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlParameter) As clsDrPOH_ReqBatch
        ' Stays Nothing unless the query returns at least one row, so callers must test for
        ' Nothing when no row matches the filters.
        Dim drPOH_ReqBatch As clsDrPOH_ReqBatch = Nothing

        Try
            ' Holds one condition string per parameter, later joined with AND; an empty ParamArray
            ' leaves it empty and the query then reads the whole table.
            Dim astrWheres As New List(Of String)

            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' Each parameter name doubles as a column name: "@Code" is compared against the column
            ' [Code]. Every name must therefore match a column of POH_ReqBatch, or SQL Server
            ' rejects the statement.
            For Each sp As SqlParameter In aspParams
                ' This check runs inside the Try, so its ApplicationException is caught below and
                ' thrown again wrapped, with its message appended after the method prefix.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Only String values get LIKE, so wildcards such as % in the value take effect. A
                ' Nothing or DBNull value is not a String and falls to the equality branch.
                ' Example: @Code="AB%" and @Inactive=False give "WHERE [Code] LIKE @Code AND
                ' [Inactive] = @Inactive".
                If TypeOf sp.Value Is String Then
                    ' Trim removes '@' from both ends of the name, turning "@Code" into the column
                    ' "Code", while the placeholder after LIKE keeps its '@'.
                    astrWheres.Add("[" & sp.ParameterName.Trim(CChar("@")) & "] LIKE " & sp.ParameterName)
                Else
                    astrWheres.Add("[" & sp.ParameterName.Trim(CChar("@")) & "] = " & sp.ParameterName)
                End If
            Next
            If astrWheres.Count > 0 Then
                ' Join puts AND only between conditions, so a single parameter gives one clause
                ' with no dangling operator.
                strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
            End If

            ' A new connection is opened for each call and released when the Using ends.
            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    ' Fifteen seconds; a slower query raises a timeout that the Catch below wraps
                    ' like any other error.
                    cmdSQL.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached to this command as they are,
                    ' so their values and types are what the server receives for the placeholders
                    ' built above.
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        Using dtPOH_ReqBatch As New clsDtPOH_ReqBatch
                            ' Because the connection is already open, Fill leaves it open rather
                            ' than opening and closing it itself, and loads every matching row
                            ' into the typed table.
                            daPOH_ReqBatch.Fill(dtPOH_ReqBatch)
                            If dtPOH_ReqBatch.Rows.Count > 0 Then
                                ' Only the first row is kept. With several matches and no ORDER
                                ' BY, SQL Server decides which row comes first. The cast relies on
                                ' the typed table creating clsDrPOH_ReqBatch rows.
                                drPOH_ReqBatch = DirectCast(dtPOH_ReqBatch.Rows(0), clsDrPOH_ReqBatch)
                            End If
                        End Using
                    End Using
                End Using
                ' If Fill throws, this line is skipped, but End Using still disposes and closes
                ' the connection.
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            ' Thrown again unchanged, so a thread abort keeps its own type instead of being
            ' wrapped like every other failure.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException and its message is appended, so
            ' callers see both the table name and the underlying cause.
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataRow: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return drPOH_ReqBatch
    End Function
    ''' <summary>
    ''' Return a single DataRow object (wrapped in a clsDrPOH_ReqBatch object)
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrPOH_ReqBatch
        ' Nothing is returned when no row has the given ID.
        Dim drPOH_ReqBatch As clsDrPOH_ReqBatch = Nothing

        Try
            ' The ID reaches the server as the @ID parameter rather than as text concatenated into
            ' the statement.
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID"

            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    cmdSQL.Parameters.AddWithValue("@ID", intID)

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        Using dtPOH_ReqBatch As New clsDtPOH_ReqBatch
                            daPOH_ReqBatch.Fill(dtPOH_ReqBatch)
                            If dtPOH_ReqBatch.Rows.Count > 0 Then
                                ' Only the first row of the result is returned, even if several
                                ' rows carry the same ID.
                                drPOH_ReqBatch = DirectCast(dtPOH_ReqBatch.Rows(0), clsDrPOH_ReqBatch)
                            End If
                        End Using
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataRow: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return drPOH_ReqBatch
    End Function

    ''' <summary>
    ''' Return a DataTable object (wrapped as a clsDtPOH_ReqBatch object)
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtPOH_ReqBatch
        ' Assigned only inside the Try; every failure leaves through a Throw, so the Return below
        ' is reached only after Fill has run.
        Dim dtPOH_ReqBatch As clsDtPOH_ReqBatch

        Try
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        ' A new typed table is created for each call; an empty result returns this
                        ' table with zero rows rather than Nothing.
                        dtPOH_ReqBatch = New clsDtPOH_ReqBatch
                        daPOH_ReqBatch.Fill(dtPOH_ReqBatch)
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtPOH_ReqBatch
    End Function
    ''' <summary>
    ''' Return a DataTable object (wrapped as a clsDtPOH_ReqBatch object)
    ''' </summary>
    ''' <param name="strOrderBy">SQL string containing column names to order by.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPOH_ReqBatch
        Dim dtPOH_ReqBatch As clsDtPOH_ReqBatch

        Try
            ' Accepts only a comma-separated list of column names, each plain or in square
            ' brackets, optionally dotted as in t.[Name], and optionally followed by ASC or DESC
            ' in any letter case. "[Name] DESC, Code" passes, while "Name; DELETE" and an empty
            ' string fail and throw before any SQL is built. A Nothing argument makes IsMatch
            ' throw, and that exception is wrapped below.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' The checked text is appended directly after ORDER BY, so it must name columns that
            ' the query can sort by.
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] ORDER BY " & strOrderBy

            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        dtPOH_ReqBatch = New clsDtPOH_ReqBatch
                        daPOH_ReqBatch.Fill(dtPOH_ReqBatch)
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtPOH_ReqBatch
    End Function
    ''' <summary>
    ''' Return a DataTable object (wrapped as a clsDtPOH_ReqBatch object)
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtPOH_ReqBatch
        Dim dtPOH_ReqBatch As clsDtPOH_ReqBatch

        Try
            Dim astrWheres As New List(Of String)

            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' Unlike the Like variants, every parameter here is compared with =, whatever its
            ' value type, so % in a string value is matched literally.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                astrWheres.Add("[" & sp.ParameterName.Trim(CChar("@")) & "] = " & sp.ParameterName)
            Next
            If astrWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
            End If

            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15
                    ' The placeholders in the WHERE text resolve by name to these parameter
                    ' objects.
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        dtPOH_ReqBatch = New clsDtPOH_ReqBatch
                        daPOH_ReqBatch.Fill(dtPOH_ReqBatch)
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtPOH_ReqBatch
    End Function
    ''' <summary>
    ''' Return a DataTable object (wrapped as a clsDtPOH_ReqBatch object)
    ''' </summary>
    ''' <param name="strOrderBy">SQL string containing column names to order by.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOH_ReqBatch
        Dim dtPOH_ReqBatch As clsDtPOH_ReqBatch

        Try
            Dim astrWheres As New List(Of String)

            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                astrWheres.Add("[" & sp.ParameterName.Trim(CChar("@")) & "] = " & sp.ParameterName)
            Next
            If astrWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
            End If
            ' The sort text is validated after the WHERE clause is built, but still before
            ' anything reaches the database.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' ORDER BY must follow WHERE in SQL, which is why it is appended last.
            strSQL &= " ORDER BY " & strOrderBy

            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        dtPOH_ReqBatch = New clsDtPOH_ReqBatch
                        daPOH_ReqBatch.Fill(dtPOH_ReqBatch)
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtPOH_ReqBatch
    End Function
    ''' <summary>
    ''' Return a DataTable object (wrapped as a clsDtPOH_ReqBatch object)
    ''' </summary>
    Overloads Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtPOH_ReqBatch
        Dim dtPOH_ReqBatch As clsDtPOH_ReqBatch

        Try
            Dim astrWheres As New List(Of String)

            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Same LIKE-or-equals choice as GetDataRowLike, but every matching row is returned
                ' instead of only the first.
                If TypeOf sp.Value Is String Then
                    astrWheres.Add("[" & sp.ParameterName.Trim(CChar("@")) & "] LIKE " & sp.ParameterName)
                Else
                    astrWheres.Add("[" & sp.ParameterName.Trim(CChar("@")) & "] = " & sp.ParameterName)
                End If
            Next
            If astrWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
            End If

            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        dtPOH_ReqBatch = New clsDtPOH_ReqBatch
                        daPOH_ReqBatch.Fill(dtPOH_ReqBatch)
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtPOH_ReqBatch
    End Function
    ''' <summary>
    ''' Return a DataTable object (wrapped as a clsDtPOH_ReqBatch object)
    ''' </summary>
    ''' <param name="strOrderBy">SQL string containing column names to order by.</param>
    Overloads Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOH_ReqBatch
        Dim dtPOH_ReqBatch As clsDtPOH_ReqBatch

        Try
            Dim astrWheres As New List(Of String)

            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Example with a sort: @Name="Batch%" and strOrderBy "Code DESC" give "... WHERE
                ' [Name] LIKE @Name ORDER BY Code DESC".
                If TypeOf sp.Value Is String Then
                    astrWheres.Add("[" & sp.ParameterName.Trim(CChar("@")) & "] LIKE " & sp.ParameterName)
                Else
                    astrWheres.Add("[" & sp.ParameterName.Trim(CChar("@")) & "] = " & sp.ParameterName)
                End If
            Next
            If astrWheres.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
            End If
            ' Checked after the conditions are built and before the connection opens, so an
            ' invalid sort costs no round trip to the server.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            strSQL &= " ORDER BY " & strOrderBy

            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        dtPOH_ReqBatch = New clsDtPOH_ReqBatch
                        daPOH_ReqBatch.Fill(dtPOH_ReqBatch)
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtPOH_ReqBatch
    End Function
    ''' <summary>
    ''' Return a DataTable object (wrapped as a clsDtPOH_ReqBatch object)
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtPOH_ReqBatch
        Dim dtPOH_ReqBatch As clsDtPOH_ReqBatch

        Try
            ' Filters on the ID but returns a table, so an unknown ID yields an empty table rather
            ' than Nothing.
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID"


            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15
                    cmdSQL.Parameters.AddWithValue("@ID", intID)

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        dtPOH_ReqBatch = New clsDtPOH_ReqBatch
                        daPOH_ReqBatch.Fill(dtPOH_ReqBatch)
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtPOH_ReqBatch
    End Function
    ''' <summary>
    ''' Return a DataTable object (wrapped as a clsDtPOH_ReqBatch object)
    ''' </summary>
    ''' <param name="strOrderBy">SQL string containing column names to order by.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtPOH_ReqBatch
        Dim dtPOH_ReqBatch As clsDtPOH_ReqBatch

        Try
            ' Sorting here orders only the rows that share the single requested ID.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' WHERE already precedes the end of this literal, so the validated order text can
            ' simply be appended after ORDER BY.
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15
                    cmdSQL.Parameters.AddWithValue("@ID", intID)

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        dtPOH_ReqBatch = New clsDtPOH_ReqBatch
                        daPOH_ReqBatch.Fill(dtPOH_ReqBatch)
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtPOH_ReqBatch
    End Function

    ''' <summary>
    ''' Return a DataSet object (wrapped as a clsDsPOH_ReqBatch object)
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsPOH_ReqBatch
        Dim dsPOH_ReqBatch As clsDsPOH_ReqBatch

        Try
            ' Reads every row with no filter and no guaranteed order.
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        dsPOH_ReqBatch = New clsDsPOH_ReqBatch
                        ' Passing a table name makes Fill load the rows into the DataSet table
                        ' named POH_ReqBatch, creating that table if the typed set does not
                        ' already contain it.
                        daPOH_ReqBatch.Fill(dsPOH_ReqBatch, "POH_ReqBatch")
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrapped the same way as in the table methods, but with this method's name in the
            ' message prefix.
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dsPOH_ReqBatch
    End Function
    ''' <summary>
    ''' Return a DataSet object (wrapped as a clsDsPOH_ReqBatch object)
    ''' </summary>
    ''' <param name="strOrderBy">SQL string containing column names to order by.</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPOH_ReqBatch
        Dim dsPOH_ReqBatch As clsDsPOH_ReqBatch

        Try
            ' The same pattern check as GetDataTableSort, applied before the text is placed into
            ' the statement.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] ORDER BY " & strOrderBy

            Using connSQL As New SqlConnection(Settings.RmsConnectionString)
                connSQL.Open()

                Using cmdSQL As New SqlCommand(strSQL, connSQL)
                    cmdSQL.CommandTimeout = 15

                    Using daPOH_ReqBatch As New SqlDataAdapter(cmdSQL)
                        dsPOH_ReqBatch = New clsDsPOH_ReqBatch
                        ' Uses the same table name as GetDataSet, so callers find the sorted rows
                        ' under the same table name.
                        daPOH_ReqBatch.Fill(dsPOH_ReqBatch, "POH_ReqBatch")
                    End Using
                End Using
                connSQL.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dsPOH_ReqBatch
    End Function

End Class
