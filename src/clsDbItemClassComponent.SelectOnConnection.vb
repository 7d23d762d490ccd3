' Reads rows of the ItemClassComponent table over a SqlConnection the caller supplies, and returns
' them as the typed row, table or data set classes. Every method builds a SELECT over the same ten
' columns. Depending on the method, it then adds a WHERE clause built from parameter names, a
' fixed ID filter, or ORDER BY text from the caller, and runs the query through a SqlDataAdapter
' with a 15-second timeout. The row methods fill a temporary table and return its first row or
' Nothing, while the table and data set methods return everything that was filled. All methods
' share one error pattern: thread aborts pass through unchanged, and any other exception is
' wrapped in an ApplicationException that keeps the original as its inner exception. No state is
' kept between calls.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemClassComponent

#Region "Data Retrieval Methods"
    ' 1 to 1 Methods

    ''' <summary>
    ''' Retrieves the first row (data) from the table "ItemClassComponent" with the specified by the data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrItemClassComponent
        ' Returns the first row of an unfiltered SELECT, or Nothing when the table is empty. There
        ' is no ORDER BY, so the first row is whichever row the server happens to return first.
        Dim drReturn As clsDrItemClassComponent = Nothing

        ' The ThreadAbortException handler must stay ahead of the general Exception handler. If
        ' the order were swapped, a thread abort would be wrapped in an ApplicationException
        ' instead of being rethrown as it is.
        Try
            Dim strSql As String
            ' The column list is the same, in the same order, in every method of this class. Fill
            ' matches the result columns to the typed table's columns by name.
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            ' The Using blocks dispose the command, adapter and table in reverse order on both
            ' success and failure. The connection itself is not disposed here and stays owned by
            ' the caller.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' CommandTimeout is measured in seconds. A query that runs longer than 15 seconds
                ' raises a SqlException, which the general handler below wraps.
                scCommand.CommandTimeout = 15

                ' Fill opens scConnection if it is closed and closes it again afterwards. A
                ' connection that is already open is left open, so a caller can run several of
                ' these methods on one open connection.
                Using sdaReader As New SqlDataAdapter(scCommand)
                    ' dt only carries the first row out of the query and is disposed when the
                    ' block exits.
                    Using dt As New clsDtItemClassComponent
                        sdaReader.Fill(dt)

                        ' An empty result leaves drReturn as Nothing, so callers must test for
                        ' Nothing rather than expect an exception.
                        If dt.Rows.Count > 0 Then
                            ' The cast succeeds only if the typed table creates rows of
                            ' clsDrItemClassComponent. The returned row keeps its link to dt after
                            ' the Using block ends.
                            drReturn = CType(dt.Rows(0), clsDrItemClassComponent)
                        End If
                    End Using
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            ' x.Message is copied into the new message and x is kept as InnerException, so the SQL
            ' error text and stack trace survive the wrap.
            Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        ' This line is reached only when no exception escaped, so Nothing here means that no row
        ' was returned.
        Return drReturn
    End Function

    ''' <summary>
    ''' Retrieves the first row (data) from the table "ItemClassComponent" with the specified by the data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrItemClassComponent
        ' Builds an equality filter whose column names come from the parameter names, then returns
        ' the first matching row or Nothing. For example, @ItemClassID = 5 and @ItemID = 7 produce
        ' WHERE [ItemClassID] = @ItemClassID AND [ItemID] = @ItemID.
        Dim drReturn As clsDrItemClassComponent = Nothing

        Try
            Dim lstWhereStatement As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            ' When the method is called with no extra arguments, aspParams is an empty array, so
            ' no WHERE clause is added and the query is the same as the unfiltered overload.
            ' Passing Nothing explicitly makes this loop throw, and that exception is wrapped
            ' below.
            For Each spParam In aspParams
                ' The leading @ is required because the same name serves both as the SQL
                ' placeholder and, after trimming, as the column name. A name without it is
                ' rejected before any SQL is sent.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Trim removes every @ from both ends, so @ItemID becomes [ItemID]. The trimmed
                ' name must therefore match a column of ItemClassComponent, or the server rejects
                ' the query.
                lstWhereStatement.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstWhereStatement.Count > 0 Then
                ' Conditions are joined with AND only, so a row must satisfy every parameter to be
                ' returned.
                strSql &= " WHERE " & Join(lstWhereStatement.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached as they are and remain in this
                ' command's collection afterwards. Passing the same instances to a second call
                ' therefore raises an ArgumentException.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaReader As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtItemClassComponent
                        sdaReader.Fill(dt)

                        If dt.Rows.Count > 0 Then
                            drReturn = CType(dt.Rows(0), clsDrItemClassComponent)
                        End If
                    End Using
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Retrieves the first row (data) from the table "ItemClassComponent" with the specified by the data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrItemClassComponent
        ' Works like the parameter overload of GetDataRow, except that String-valued parameters
        ' are compared with LIKE. Returns the first match or Nothing.
        Dim drReturn As clsDrItemClassComponent = Nothing

        Try
            Dim lstWhereStatement As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The operator is chosen per parameter from the runtime type of Value. A String
                ' gets LIKE, and anything else, including Nothing and DBNull, gets =. For example,
                ' @Detail1 = "ab%" and @Quantity = 3 yield [Detail1] LIKE @Detail1 AND [Quantity]
                ' = @Quantity.
                If TypeOf spParam.Value Is String Then
                    ' No wildcards are added here, so the caller's value must contain % or _ to
                    ' match anything other than an exact string.
                    lstWhereStatement.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereStatement.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhereStatement.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereStatement.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaReader As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtItemClassComponent
                        sdaReader.Fill(dt)

                        If dt.Rows.Count > 0 Then
                            drReturn = CType(dt.Rows(0), clsDrItemClassComponent)
                        End If
                    End Using
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Retrieves the first row (data) from the table "ItemClassComponent" with the specified by the data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <param name="intID">ID of the record to retrieve.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrItemClassComponent
        ' Looks up the row through a fixed @ID parameter, so no parameter-name checks are needed.
        ' Returns Nothing when no row has that ID, and otherwise the first row returned.
        Dim drReturn As clsDrItemClassComponent = Nothing

        Try
            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, which gives an int
                ' parameter.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaReader As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtItemClassComponent
                        sdaReader.Fill(dt)

                        If dt.Rows.Count > 0 Then
                            drReturn = CType(dt.Rows(0), clsDrItemClassComponent)
                        End If
                    End Using
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return drReturn
    End Function

    ' 1 to Many Methods
    ''' <summary>
    ''' Retrieves data from the table "ItemClassComponent" being returned by data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtItemClassComponent
        ' Returns every row of the table in a new typed table. An empty source table yields an
        ' empty clsDtItemClassComponent, not Nothing.
        Dim dtReturn As clsDtItemClassComponent

        Try
            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaReader As New SqlDataAdapter(scCommand)
                    ' The table is created inside the Using scope but is not itself disposed,
                    ' because it is handed to the caller.
                    dtReturn = New clsDtItemClassComponent
                    sdaReader.Fill(dtReturn)
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieves data from the table "ItemClassComponent" being returned by data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <param name="strOrderBy">The field to order the data by.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtItemClassComponent
        ' strOrderBy is appended verbatim after ORDER BY, so it may list several columns with ASC
        ' or DESC, for example "[ItemID] DESC, [ID]". An empty string leaves a bare ORDER BY,
        ' which the server rejects; the resulting SqlException is wrapped below.
        Dim dtReturn As clsDtItemClassComponent

        Try
            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaReader As New SqlDataAdapter(scCommand)
                    dtReturn = New clsDtItemClassComponent
                    sdaReader.Fill(dtReturn)
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieves data from the table "ItemClassComponent" being returned by data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemClassComponent
        ' Uses the same filter building as the parameter overload of GetDataRow, but returns every
        ' matching row. An empty aspParams returns the whole table.
        Dim dtReturn As clsDtItemClassComponent

        Try
            Dim lstWhereStatement As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstWhereStatement.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstWhereStatement.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereStatement.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaReader As New SqlDataAdapter(scCommand)
                    dtReturn = New clsDtItemClassComponent
                    sdaReader.Fill(dtReturn)
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        ' On return the table is never Nothing, because any failure after it is created leaves the
        ' method by an exception.
        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieves data from the table "ItemClassComponent" being returned by data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <param name="strOrderBy">The field to order the data by.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemClassComponent
        ' Combines the equality filter built from aspParams with the caller's ORDER BY text.
        Dim dtReturn As clsDtItemClassComponent

        Try
            Dim lstWhereStatement As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            ' Names are checked one at a time, so a bad name anywhere in the array aborts the call
            ' even after earlier names were accepted. No SQL has been executed by that point.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstWhereStatement.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstWhereStatement.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereStatement.ToArray(), " AND ")
            End If

            ' ORDER BY must come after WHERE, so it is appended only once the conditions are
            ' joined. For example, @ItemClassID with "[ItemID]" gives ... WHERE [ItemClassID] =
            ' @ItemClassID ORDER BY [ItemID].
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaReader As New SqlDataAdapter(scCommand)
                    dtReturn = New clsDtItemClassComponent
                    sdaReader.Fill(dtReturn)
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieves data from the table "ItemClassComponent" being returned by data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemClassComponent
        ' Returns every row that matches the mixed LIKE and = filter, built the same way as in
        ' GetDataRowLike. An empty aspParams returns the whole table.
        Dim dtReturn As clsDtItemClassComponent

        Try
            Dim lstWhereStatement As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The type check is made separately for each parameter, so one call can mix
                ' pattern comparisons and exact comparisons.
                If TypeOf spParam.Value Is String Then
                    lstWhereStatement.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereStatement.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhereStatement.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereStatement.ToArray(), " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaReader As New SqlDataAdapter(scCommand)
                    dtReturn = New clsDtItemClassComponent
                    sdaReader.Fill(dtReturn)
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieves data from the table "ItemClassComponent" being returned by data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <param name="strOrderBy">The field to order the data by.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemClassComponent
        ' Builds the same mixed LIKE and = filter as GetDataTableLike, then sorts the result by
        ' strOrderBy.
        Dim dtReturn As clsDtItemClassComponent

        Try
            Dim lstWhereStatement As New List(Of String)
            Dim spParam As SqlParameter

            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    lstWhereStatement.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereStatement.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhereStatement.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereStatement.ToArray(), " AND ")
            End If

            ' The ORDER BY text becomes the last clause of the statement, after the joined WHERE
            ' conditions.
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaReader As New SqlDataAdapter(scCommand)
                    dtReturn = New clsDtItemClassComponent
                    sdaReader.Fill(dtReturn)
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieves data from the table "ItemClassComponent" being returned by data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <param name="intID">ID of the record to retrieve.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtItemClassComponent
        ' Returns the rows whose ID equals intID as a table. The table is empty, not Nothing, when
        ' no row matches.
        Dim dtReturn As clsDtItemClassComponent

        Try
            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaReader As New SqlDataAdapter(scCommand)
                    dtReturn = New clsDtItemClassComponent
                    sdaReader.Fill(dtReturn)
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieves data from the table "ItemClassComponent" being returned by data provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <param name="strOrderBy">The field to order the data by.</param>
    ''' <param name="intID">ID of the record to retrieve.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtItemClassComponent
        ' Filters by ID and then sorts by strOrderBy. The ORDER BY text is appended directly after
        ' the fixed WHERE [ID] = @ID clause.
        Dim dtReturn As clsDtItemClassComponent

        Try
            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaReader As New SqlDataAdapter(scCommand)
                    dtReturn = New clsDtItemClassComponent
                    sdaReader.Fill(dtReturn)
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataTable: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieves dataset from the table "ItemClassComponent" using the SQL query from the Data Provider.
    ''' </summary>
    ''' <param name="scConnection">Database connection.</param>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsItemClassComponent
        ' Fills a new typed data set with every row of the table.
        Dim dsReturn As clsDsItemClassComponent

        Try
            Dim strSql As String
            strSql = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaReader As New SqlDataAdapter(scCommand)
                    dsReturn = New clsDsItemClassComponent()
                    ' Fill with a source table name writes into the data set's table of that name
                    ' and creates it if it is missing. If clsDsItemClassComponent defines a table
                    ' named ItemClassComponent, the rows land in that table.
                    sdaReader.Fill(dsReturn, "ItemClassComponent")
                End Using
            End Using
        Catch x As Threading.ThreadAbortException
            ' DO NOTHING EXCEPTION IS ALLOWED
            Throw
        Catch x As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & x.Message, x)
        End Try

        Return dsReturn
    End Function

#End Region

End Class
