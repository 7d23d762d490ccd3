Option Explicit On
Option Strict On

Partial Friend NotInheritable Class clsDbTaxEntry

    Friend Shared Function GetDataRow(ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTaxEntry

        Dim drReturn As clsDrTaxEntry = Nothing

        Try

            ' Create a new list of where clauses
            Dim astrWhere As New List(Of String)
            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry]"

            ' Iterate through all the SqlParameters, make sure they conform
            ' and build up the WHERE clause.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Check the param name
                If Not oParameter.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. " & _
                  "Parameter: " & oParameter.ParameterName)

                ' Add the where clause
                astrWhere.Add("[" & oParameter.ParameterName.Trim("@"c) & _
                 "] = " & oParameter.ParameterName)

            Next

            ' Append the WHERE clause if there is one
            If astrWhere.Count > 0 Then strSql &= _
             " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Assign parameters and execute the command
                    oSqlCommand.CommandTimeout = 15
                    ' Each SqlParameter is added to this command's collection as the caller passed
                    ' it. A SqlParameter can belong to only one command's collection at a time, so
                    ' pass new parameter objects on every call; reusing them can throw
                    ' ArgumentException, which is wrapped below.
                    oSqlCommand.Parameters.AddRange(aspParams)

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        Using dt As New clsDtTaxEntry
                            oDataAdapter.Fill(dt)
                            ' Only Rows(0) is returned and any further matches are dropped. There
                            ' is no ORDER BY, so when several rows match, the server decides which
                            ' one comes first. The cast requires clsDtTaxEntry to create its rows
                            ' as clsDrTaxEntry; otherwise InvalidCastException is wrapped below.
                            If dt.Rows.Count > 0 Then _
                                drReturn = DirectCast(dt.Rows(0), clsDrTaxEntry)
                        End Using
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown without wrapping so that a thread abort still surfaces as a
            ' ThreadAbortException and not as an ApplicationException.
            Throw

        Catch ex As Exception
            ' Every other failure ends up here, including a connection, timeout or SQL error and
            ' the missing '@' exception thrown above. The result is one ApplicationException whose
            ' message carries the inner message and whose InnerException keeps the original.
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataRow: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datarow
        Return drReturn

    End Function

    ''' <summary>
    ''' Works like GetDataRow(ParamArray), but String values are matched with LIKE and all other
    ''' values with =. Returns the first matching row or Nothing. An empty call returns the first
    ''' row of the whole table.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTaxEntry

        Dim drReturn As clsDrTaxEntry = Nothing

        Try

            ' Create a new list of where clauses
            Dim astrWhere As New List(Of String)
            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry]"

            ' Iterate through all the SqlParameters, make sure they conform
            ' and build up the WHERE clause.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Check the param name
                If Not oParameter.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. " & _
                  "Parameter: " & oParameter.ParameterName)

                ' Add the where clause
                If TypeOf oParameter.Value Is String Then
                    ' The choice between LIKE and = depends only on the runtime type of Value, not
                    ' on SqlDbType. The caller supplies any wildcards in the value: "12%" matches
                    ' values starting with 12, and a string with no wildcard matches almost like
                    ' =.
                    astrWhere.Add("[" & oParameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & oParameter.ParameterName)
                Else
                    ' Any non-String Value, such as Int32 or DBNull, gets an equality test
                    ' instead.
                    astrWhere.Add("[" & oParameter.ParameterName.Trim("@"c) & _
                     "] = " & oParameter.ParameterName)
                End If

            Next

            ' Append the WHERE clause if there is one
            If astrWhere.Count > 0 Then strSql &= _
             " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Assign parameters and execute the command
                    oSqlCommand.CommandTimeout = 15
                    oSqlCommand.Parameters.AddRange(aspParams)

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        ' Only the first LIKE match is kept. Without ORDER BY, which matching row
                        ' comes first is up to the server.
                        Using dt As New clsDtTaxEntry
                            oDataAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then _
                                drReturn = DirectCast(dt.Rows(0), clsDrTaxEntry)
                        End Using
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataRow: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datarow
        Return drReturn

    End Function

    ''' <summary>
    ''' Looks up a single row by its [ID]. Returns Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal intID As Int32) As clsDrTaxEntry

        Dim drReturn As clsDrTaxEntry = Nothing

        Try

            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry] WHERE [ID] = @ID"

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Assign parameters and execute the command
                    oSqlCommand.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Int32 argument.
                    oSqlCommand.Parameters.AddWithValue("@ID", intID)

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        ' The returned row stays a member of dt, so its Table property still
                        ' points to this typed table after return.
                        Using dt As New clsDtTaxEntry
                            oDataAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then _
                                drReturn = DirectCast(dt.Rows(0), clsDrTaxEntry)
                        End Using
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataRow: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datarow
        Return drReturn

    End Function

    ''' <summary>
    ''' Returns every TaxEntry row. It never returns Nothing: an empty table gives zero rows, and
    ''' any failure throws. A call with no arguments binds to this overload, not to the ParamArray
    ''' one.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtTaxEntry

        Dim dtReturn As clsDtTaxEntry

        Try

            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry]"

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Set the command timeout
                    oSqlCommand.CommandTimeout = 15

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        ' A new table is created for every call, so callers own the result and no
                        ' state is shared between calls.
                        dtReturn = New clsDtTaxEntry
                        oDataAdapter.Fill(dtReturn)
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datatable
        Return dtReturn

    End Function

    ''' <summary>
    ''' strOrderBy is placed into the SQL text exactly as given. It must be a valid ORDER BY list,
    ''' such as "[TransactionNumber], [ID] DESC". An empty or malformed value produces a SQL syntax
    ''' error, which is wrapped as an ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String) As clsDtTaxEntry

        Dim dtReturn As clsDtTaxEntry

        Try

            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry] ORDER BY " & strOrderBy

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Set the command timeout
                    oSqlCommand.CommandTimeout = 15

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        dtReturn = New clsDtTaxEntry
                        oDataAdapter.Fill(dtReturn)
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Same rethrow as in the other methods: a thread abort is never wrapped.
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datatable
        Return dtReturn

    End Function

    ''' <summary>
    ''' Returns every row matching all parameters, tested with = and joined with AND. If no row
    ''' matches, the result is an empty table, never Nothing. Each name must start with '@'; the
    ''' check runs before any connection opens, so a bad name never reaches the database.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaxEntry

        Dim dtReturn As clsDtTaxEntry

        Try

            ' Create a new list of where clauses
            Dim astrWhere As New List(Of String)
            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry]"

            ' Iterate through all the SqlParameters, make sure they conform
            ' and build up the WHERE clause.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Check the param name
                If Not oParameter.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. " & _
                  "Parameter: " & oParameter.ParameterName)

                ' Add the where clause
                astrWhere.Add("[" & oParameter.ParameterName.Trim("@"c) & _
                 "] = " & oParameter.ParameterName)

            Next

            ' Append the WHERE clause if there is one
            If astrWhere.Count > 0 Then strSql &= _
             " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Assign parameters and execute the command
                    oSqlCommand.CommandTimeout = 15
                    oSqlCommand.Parameters.AddRange(aspParams)

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        dtReturn = New clsDtTaxEntry
                        oDataAdapter.Fill(dtReturn)
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datatable
        Return dtReturn

    End Function

    ''' <summary>
    ''' Filters like GetDataTable(ParamArray) and then sorts. ORDER BY is appended after the WHERE
    ''' clause because SQL requires that order. With no parameters it sorts the whole table.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaxEntry

        Dim dtReturn As clsDtTaxEntry

        Try

            ' Create a new list of where clauses
            Dim astrWhere As New List(Of String)
            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry]"

            ' Iterate through all the SqlParameters, make sure they conform
            ' and build up the WHERE clause.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Check the param name
                If Not oParameter.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. " & _
                  "Parameter: " & oParameter.ParameterName)

                ' Add the where clause
                astrWhere.Add("[" & oParameter.ParameterName.Trim("@"c) & _
                 "] = " & oParameter.ParameterName)

            Next

            ' Append the WHERE clause if there is one
            If astrWhere.Count > 0 Then strSql &= _
             " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Add the sorting
            strSql &= " ORDER BY " & strOrderBy

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Assign parameters and execute the command
                    oSqlCommand.CommandTimeout = 15
                    oSqlCommand.Parameters.AddRange(aspParams)

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        dtReturn = New clsDtTaxEntry
                        oDataAdapter.Fill(dtReturn)
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datatable
        Return dtReturn

    End Function

    ''' <summary>
    ''' Returns every row matching all parameters. String values use LIKE and all others use =. An
    ''' empty call returns the whole table, and no match gives an empty table.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
     ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaxEntry

        Dim dtReturn As clsDtTaxEntry

        Try

            ' Create a new list of where clauses
            Dim astrWhere As New List(Of String)
            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry]"

            ' Iterate through all the SqlParameters, make sure they conform
            ' and build up the WHERE clause.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Check the param name
                If Not oParameter.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. " & _
                  "Parameter: " & oParameter.ParameterName)

                ' Add the where clause
                If TypeOf oParameter.Value Is String Then
                    astrWhere.Add("[" & oParameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & oParameter.ParameterName)
                Else
                    astrWhere.Add("[" & oParameter.ParameterName.Trim("@"c) & _
                     "] = " & oParameter.ParameterName)
                End If

            Next

            ' Append the WHERE clause if there is one
            If astrWhere.Count > 0 Then strSql &= _
             " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Assign parameters and execute the command
                    oSqlCommand.CommandTimeout = 15
                    oSqlCommand.Parameters.AddRange(aspParams)

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        dtReturn = New clsDtTaxEntry
                        oDataAdapter.Fill(dtReturn)
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datatable
        Return dtReturn

    End Function

    ''' <summary>
    ''' Same filtering as GetDataTableLike, followed by ORDER BY strOrderBy after the WHERE clause.
    ''' strOrderBy is added as SQL text and must be a valid column list.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaxEntry

        Dim dtReturn As clsDtTaxEntry

        Try

            ' Create a new list of where clauses
            Dim astrWhere As New List(Of String)
            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry]"

            ' Iterate through all the SqlParameters, make sure they conform
            ' and build up the WHERE clause.
            For Each oParameter As SqlClient.SqlParameter In aspParams

                ' Check the param name
                If Not oParameter.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. " & _
                  "Parameter: " & oParameter.ParameterName)

                ' Add the where clause
                If TypeOf oParameter.Value Is String Then
                    astrWhere.Add("[" & oParameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & oParameter.ParameterName)
                Else
                    astrWhere.Add("[" & oParameter.ParameterName.Trim("@"c) & _
                     "] = " & oParameter.ParameterName)
                End If

            Next

            ' Append the WHERE clause if there is one
            If astrWhere.Count > 0 Then strSql &= _
             " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Add the sorting
            strSql &= " ORDER BY " & strOrderBy

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Assign parameters and execute the command
                    oSqlCommand.CommandTimeout = 15
                    oSqlCommand.Parameters.AddRange(aspParams)

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        dtReturn = New clsDtTaxEntry
                        oDataAdapter.Fill(dtReturn)
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datatable
        Return dtReturn

    End Function

    ''' <summary>
    ''' A table-returning form of the ID lookup. It gives an empty table, not Nothing, when no row
    ''' has that ID.
    ''' </summary>
    Friend Shared Function GetDataTable( _
    ByVal intID As Int32) As clsDtTaxEntry

        Dim dtReturn As clsDtTaxEntry

        Try

            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry] WHERE [ID] = @ID"

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Assign parameters and execute the command
                    oSqlCommand.CommandTimeout = 15
                    ' As in GetDataRow(Int32), the parameter name must stay "@ID" to match the
                    ' placeholder in the query text.
                    oSqlCommand.Parameters.AddWithValue("@ID", intID)

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        dtReturn = New clsDtTaxEntry
                        oDataAdapter.Fill(dtReturn)
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datatable
        Return dtReturn

    End Function

    ''' <summary>
    ''' An Int32 second argument binds here and not to the ParamArray overload. Sorting applies only
    ''' to the rows with that ID, and strOrderBy is added as SQL text.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal intID As Int32) As clsDtTaxEntry

        Dim dtReturn As clsDtTaxEntry

        Try

            ' Create the dynamic SQL string
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
             "FROM [TaxEntry] WHERE [ID] = @ID " & _
             "ORDER BY " & strOrderBy

            ' Create a new connection
            Using oSqlConnection As New SqlClient.SqlConnection( _
             Settings.RmsConnectionString)

                ' Open the connection
                oSqlConnection.Open()

                ' Create a new SqlCommand
                Using oSqlCommand As New SqlClient.SqlCommand( _
                 strSql, oSqlConnection)

                    ' Assign parameters and execute the command
                    oSqlCommand.CommandTimeout = 15
                    oSqlCommand.Parameters.AddWithValue("@ID", intID)

                    ' Fill the datatable
                    Using oDataAdapter As New SqlClient.SqlDataAdapter( _
                     oSqlCommand)
                        dtReturn = New clsDtTaxEntry
                        oDataAdapter.Fill(dtReturn)
                    End Using

                End Using

                ' Close the connection
                oSqlConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataTable: " & _
             "Error retrieving data from table ""TaxEntry"": " & _
             ex.Message, ex)

        End Try

        ' Return the datatable
        Return dtReturn

    End Function


End Class
