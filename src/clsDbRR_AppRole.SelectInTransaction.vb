' Reads rows of the RR_AppRole table through a connection and transaction supplied by the caller,
' and returns them as one typed row, a typed table or a typed dataset. Every method selects the
' same ten columns. The parameter-array variants turn each SqlParameter name, minus its '@', into
' a column test joined with AND. The Like variants use LIKE for string values, and the Sort
' variants append the caller's ORDER BY text. Nothing here commits, rolls back or disposes the
' connection or transaction. Any failure other than a thread abort reaches the caller as an
' ApplicationException that keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_AppRole

#Region " GetDataRow Methods - Return type clsDrRR_AppRole "

    ''' <summary>
    ''' Retrieve a unique record - Return type:  clsDrRR_AppRole
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDrRR_AppRole
        ' Stays Nothing when no row matches, so callers must test for Nothing to tell a miss from
        ' a hit.
        Dim drTarget As clsDrRR_AppRole = Nothing

        Try

            ' Each entry becomes one column test, and the list is joined with AND below, so every
            ' extra parameter narrows the result further.
            Dim lstrSqlWhereElements As New List(Of String)
            Dim paramThis As SqlParameter

            ' The column list is fixed here; the WHERE clause, when there is one, is appended to
            ' this text.
            Dim strSqlCommand As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

            For Each paramThis In aspParams
                ' The parameter name serves as both the column name and the SQL placeholder, so it
                ' must start with '@'. This exception is thrown inside the Try, so the general
                ' catch below wraps it a second time before the caller sees it.
                If paramThis.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramThis.ParameterName)
                End If
                ' For example, parameters @AppID = 5 and @Code = "ADM" give the tests [AppID] =
                ' @AppID and [Code] = @Code. Only placeholders enter the SQL text, never the
                ' values. Trim strips '@' from both ends, so @@Code also maps to [Code].
                lstrSqlWhereElements.Add("[" & paramThis.ParameterName.Trim("@"c) & "] = " & paramThis.ParameterName)
            Next

            ' With an empty parameter array no WHERE is added and the whole table is read. The
            ' method then returns whichever row the server sends first, because the query has no
            ' ORDER BY.
            If lstrSqlWhereElements.Count > 0 Then
                strSqlCommand &= " WHERE " & Join(lstrSqlWhereElements.ToArray, " AND ")
            End If

            ' The transaction is passed to the command because SqlClient rejects a command on a
            ' connection with a pending local transaction unless that transaction is assigned to
            ' it.
            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                ' Fifteen seconds, half the SqlCommand default of 30. A timeout arrives as a
                ' SqlException and is wrapped like any other failure.
                scCommand.CommandTimeout = 15

                ' These same parameter objects supply the values for the placeholders built above,
                ' so the names and placeholders match by construction.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTarget As New clsDtRR_AppRole()
                        sdaAdapter.Fill(dtTarget)
                        ' Zero rows leaves drTarget as Nothing. When the filter matches several
                        ' rows, only the first is kept and the rest are discarded.
                        If dtTarget.Rows.Count > 0 Then
                            drTarget = dtTarget.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown as it is, so a thread abort is not turned into a data-access
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' The message gets a prefix naming the table, and the original exception, including
            ' the '@' check above, is kept as InnerException.
            Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return drTarget
    End Function

    ''' <summary>
    ''' Retrieve a unique record - Return type:  clsDrRR_AppRole
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDrRR_AppRole
        Dim drTarget As clsDrRR_AppRole = Nothing

        Try

            ' Built the same way as in GetDataRow, except that the comparison operator depends on
            ' each value's type.
            Dim lstrSqlWhereElements As New List(Of String)
            Dim paramThis As SqlParameter

            Dim strSqlCommand As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

            For Each paramThis In aspParams
                If paramThis.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramThis.ParameterName)
                End If
                ' Only values whose runtime type is String use LIKE, so % and _ inside them act as
                ' wildcards; for example, @Name = "Adm%" yields [Name] LIKE @Name. Numbers,
                ' booleans, dates, Nothing and DBNull.Value all take the equality branch.
                If TypeOf paramThis.Value Is String Then
                    lstrSqlWhereElements.Add("[" & paramThis.ParameterName.Trim("@"c) & "] LIKE " & paramThis.ParameterName)
                Else
                    ' A DBNull.Value here produces [Col] = @Col, which matches no rows under the
                    ' default ANSI_NULLS setting, not the NULL ones.
                    lstrSqlWhereElements.Add("[" & paramThis.ParameterName.Trim("@"c) & "] = " & paramThis.ParameterName)
                End If
            Next

            If lstrSqlWhereElements.Count > 0 Then
                strSqlCommand &= " WHERE " & Join(lstrSqlWhereElements.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTarget As New clsDtRR_AppRole()
                        sdaAdapter.Fill(dtTarget)
                        If dtTarget.Rows.Count > 0 Then
                            ' A LIKE pattern often matches several rows. Only the first returned
                            ' is kept, and with no ORDER BY the server decides which row that is.
                            drTarget = dtTarget.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return drTarget
    End Function

    ''' <summary>
    ''' Retrieve a unique record - Return type:  clsDrRR_AppRole
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Int32 _
    ) As clsDrRR_AppRole
        Dim drTarget As clsDrRR_AppRole = Nothing

        Try

            ' The query text is fixed on the ID column, so no parameter names are parsed and the
            ' '@' check does not apply.
            Dim strSqlCommand As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' AddWithValue infers the SQL type from the Int32 argument, so the placeholder is
                ' sent as an int.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTarget As New clsDtRR_AppRole()
                        sdaAdapter.Fill(dtTarget)
                        If dtTarget.Rows.Count > 0 Then
                            ' The result is the first row whose ID equals intID, or Nothing when
                            ' no row has that ID.
                            drTarget = dtTarget.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return drTarget
    End Function


#End Region

#Region " GetDataTable Methods - Return type clsDtRR_AppRole "

    ''' <summary>
    ''' Retrieve all records - Return type:  clsDtRR_AppRole
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDtRR_AppRole
        ' Left uninitialised on purpose: every path that reaches the Return assigns it, because
        ' both catch branches throw.
        Dim dtTarget As clsDtRR_AppRole
        Dim strSqlCommand As String
        Try
            strSqlCommand = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTarget = New clsDtRR_AppRole()
                    ' Fill adds every row of RR_AppRole to the typed table. When the table is
                    ' empty, an empty table comes back, not Nothing.
                    sdaAdapter.Fill(dtTarget)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return dtTarget
    End Function

    ''' <summary>
    ''' Same as the parameterless GetDataTable, but strOrderBy is appended word for word after ORDER
    ''' BY, for example "[Name] DESC" or "[AppID], [Code]". The text must be valid T-SQL. An empty
    ''' string leaves a bare ORDER BY, which the server rejects and which arrives as a wrapped
    ''' SqlException.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDtRR_AppRole
        Dim dtTarget As clsDtRR_AppRole
        Dim strSqlCommand As String
        Try
            strSqlCommand = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole] ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                ' Uses the same timeout as the unsorted form, though sorting a large table can
                ' take longer on the server.
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTarget = New clsDtRR_AppRole()
                    sdaAdapter.Fill(dtTarget)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return dtTarget
    End Function

    ''' <summary>
    ''' Retrieve a collection of records - Return type:  clsDtRR_AppRole
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtRR_AppRole
        Dim dtTarget As clsDtRR_AppRole
        Try

            Dim lstrSqlWhereElements As New List(Of String)
            Dim paramThis As SqlParameter

            Dim strSqlCommand As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

            For Each paramThis In aspParams
                If paramThis.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramThis.ParameterName)
                End If
                ' Equality-only filtering, as in GetDataRow. Here all matching rows are returned
                ' rather than just the first.
                lstrSqlWhereElements.Add("[" & paramThis.ParameterName.Trim("@"c) & "] = " & paramThis.ParameterName)
            Next

            If lstrSqlWhereElements.Count > 0 Then
                strSqlCommand &= " WHERE " & Join(lstrSqlWhereElements.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTarget = New clsDtRR_AppRole()
                    ' When nothing matches, the typed table is empty, never Nothing, so callers
                    ' can read Rows.Count directly.
                    sdaAdapter.Fill(dtTarget)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return dtTarget
    End Function

    ''' <summary>
    ''' Combines the equality filter with sorting. The WHERE clause is built first and ORDER BY goes
    ''' last, the only order T-SQL accepts.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtRR_AppRole
        Dim dtTarget As clsDtRR_AppRole
        Try

            Dim lstrSqlWhereElements As New List(Of String)
            Dim paramThis As SqlParameter

            Dim strSqlCommand As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

            For Each paramThis In aspParams
                If paramThis.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramThis.ParameterName)
                End If
                lstrSqlWhereElements.Add("[" & paramThis.ParameterName.Trim("@"c) & "] = " & paramThis.ParameterName)
            Next

            If lstrSqlWhereElements.Count > 0 Then
                strSqlCommand &= " WHERE " & Join(lstrSqlWhereElements.ToArray, " AND ")
            End If
            ' Appended after the optional WHERE, so both the filtered and the unfiltered form stay
            ' valid SQL, for example "... WHERE [AppID] = @AppID ORDER BY [Name]".
            strSqlCommand &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Added after the text is complete. The placeholders in the WHERE clause are the
                ' only ones, since the ORDER BY text is not parameterised.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTarget = New clsDtRR_AppRole()
                    sdaAdapter.Fill(dtTarget)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return dtTarget
    End Function

    ''' <summary>
    ''' Retrieve a collection of records - Return type:  clsDtRR_AppRole
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtRR_AppRole
        Dim dtTarget As clsDtRR_AppRole
        Try

            Dim lstrSqlWhereElements As New List(Of String)
            Dim paramThis As SqlParameter

            Dim strSqlCommand As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

            For Each paramThis In aspParams
                If paramThis.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramThis.ParameterName)
                End If
                If TypeOf paramThis.Value Is String Then
                    ' Strings match by pattern and other values by equality, and the two mix
                    ' freely. @Code = "A%" with @Inactive = False gives [Code] LIKE @Code AND
                    ' [Inactive] = @Inactive.
                    lstrSqlWhereElements.Add("[" & paramThis.ParameterName.Trim("@"c) & "] LIKE " & paramThis.ParameterName)
                Else
                    ' A string with no wildcard still goes through LIKE. It then matches only the
                    ' exact text, apart from any trailing-space and collation rules the server
                    ' applies.
                    lstrSqlWhereElements.Add("[" & paramThis.ParameterName.Trim("@"c) & "] = " & paramThis.ParameterName)
                End If
            Next

            If lstrSqlWhereElements.Count > 0 Then
                strSqlCommand &= " WHERE " & Join(lstrSqlWhereElements.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTarget = New clsDtRR_AppRole()
                    ' Every row that satisfies all the tests is loaded; none is discarded, unlike
                    ' in GetDataRowLike.
                    sdaAdapter.Fill(dtTarget)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return dtTarget
    End Function

    ''' <summary>
    ''' The Like-filtered form of GetDataTableSort. strOrderBy follows the WHERE clause under the
    ''' same rules as there.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
    ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtRR_AppRole
        Dim dtTarget As clsDtRR_AppRole
        Try

            Dim lstrSqlWhereElements As New List(Of String)
            Dim paramThis As SqlParameter

            Dim strSqlCommand As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

            For Each paramThis In aspParams
                If paramThis.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramThis.ParameterName)
                End If
                If TypeOf paramThis.Value Is String Then
                    ' Same choice of operator as GetDataTableLike: String values use LIKE,
                    ' everything else uses equality.
                    lstrSqlWhereElements.Add("[" & paramThis.ParameterName.Trim("@"c) & "] LIKE " & paramThis.ParameterName)
                Else
                    lstrSqlWhereElements.Add("[" & paramThis.ParameterName.Trim("@"c) & "] = " & paramThis.ParameterName)
                End If
            Next

            If lstrSqlWhereElements.Count > 0 Then
                strSqlCommand &= " WHERE " & Join(lstrSqlWhereElements.ToArray, " AND ")
            End If
            ' Appended after the optional WHERE, so an empty parameter array gives a sorted read
            ' of the whole table.
            strSqlCommand &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTarget = New clsDtRR_AppRole()
                    sdaAdapter.Fill(dtTarget)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return dtTarget
    End Function

    ''' <summary>
    ''' Retrieve a collection of records - Return type:  clsDtRR_AppRole
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Int32 _
    ) As clsDtRR_AppRole
        Dim dtTarget As clsDtRR_AppRole
        Dim strSqlCommand As String
        Try
            ' Unlike the ID overload of GetDataRow, this returns the matches as a table, for
            ' callers that need a DataTable even for a single ID.
            strSqlCommand = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTarget = New clsDtRR_AppRole()
                    ' The table holds the rows whose ID equals intID and is empty when there are
                    ' none.
                    sdaAdapter.Fill(dtTarget)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return dtTarget
    End Function

    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Int32 _
    ) As clsDtRR_AppRole
        Dim dtTarget As clsDtRR_AppRole
        Dim strSqlCommand As String
        Try
            strSqlCommand = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' The only placeholder is @ID. It gets its SQL type from the Int32 argument, as in
                ' the unsorted ID overload.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtTarget = New clsDtRR_AppRole()
                    sdaAdapter.Fill(dtTarget)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return dtTarget
    End Function


#End Region

#Region " GetDataSet Methods - Return type clsDsRR_AppRole "

    ''' <summary>
    ''' Retrieve all records - Return type:  clsDsRR_AppRole
    ''' </summary>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDsRR_AppRole
        Dim dsTarget As clsDsRR_AppRole
        Dim strSqlCommand As String
        Try
            strSqlCommand = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsTarget = New clsDsRR_AppRole()
                    ' Fill with a source table name loads the rows into the dataset table called
                    ' RR_AppRole. If the typed dataset has no table of that name, the adapter adds
                    ' one by default.
                    sdaAdapter.Fill(dsTarget, "RR_AppRole")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return dsTarget
    End Function

    ''' <summary>
    ''' The sorted form of GetDataSet. strOrderBy follows the same rules as in GetDataTableSort and
    ''' is appended after the full table select.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDsRR_AppRole
        Dim dsTarget As clsDsRR_AppRole
        Dim strSqlCommand As String
        Try
            strSqlCommand = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole] ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsTarget = New clsDsRR_AppRole()
                    ' The rows land in the RR_AppRole table of the dataset in the order the server
                    ' returned them, so the dataset table keeps the sort.
                    sdaAdapter.Fill(dsTarget, "RR_AppRole")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        Finally
        End Try

        Return dsTarget
    End Function


#End Region

End Class
