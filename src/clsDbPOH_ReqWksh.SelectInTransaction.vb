' Reads rows of the POH_ReqWksh table through a caller-supplied SqlConnection and SqlTransaction,
' and returns a single typed row, a typed table or a typed dataset. Each method builds one SELECT
' over the same nine columns. It may add a WHERE clause built from parameter names or from an ID,
' and may append a caller-written ORDER BY, before a SqlDataAdapter fills the result. The filter
' methods share one convention: each SqlParameter's name, minus its '@', is taken as the column
' name, and all conditions are joined with AND. The caller owns the connection and transaction,
' and these methods never commit, roll back or dispose them. Any failure other than a thread abort
' is rethrown as an ApplicationException that wraps the original exception.
Partial Friend NotInheritable Class clsDbPOH_ReqWksh

#Region "Get Data Rows"
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPOH_ReqWksh
        Dim drRecord As clsDrPOH_ReqWksh = Nothing
        Try
            Dim astrWhere As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            ' Constructed a parameterised WHERE clause
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Column names come from parameter names, so a missing '@' is rejected here,
                ' before any SQL runs; this exception is caught below and rethrown wrapped.
                If Not spParam.ParameterName.StartsWith("@") Then _
                  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' The choice follows the runtime type of Value, so a DBNull or numeric value
                ' always gets "=". For example, "@BatchID" = 7 gives "[BatchID] = @BatchID", while
                ' "@UserID" = "ab%" gives "[UserID] LIKE @UserID".
                If TypeOf spParam.Value Is String Then
                    ' Trim("@"c) removes '@' from both ends of the name, and the result is placed
                    ' in square brackets as the column name. The parameter itself stays in the SQL
                    ' as a placeholder, so its value is never pasted into the text.
                    astrWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    astrWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next
            ' With two parameters the text becomes "... FROM [POH_ReqWksh] WHERE [ItemID] =
            ' @ItemID AND [Detail] LIKE @Detail".
            If astrWhere.Count > 0 Then strCommand += " WHERE " + String.Join(" AND ", astrWhere.ToArray)

            ' A transaction that is not Nothing must belong to scConnection. Fill opens a closed
            ' connection and closes it again, but a command in a transaction needs the connection
            ' already open.
            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                ' Timeout is in seconds and applies to each command these methods build.
                scCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are added to this command, so the names
                ' used in the WHERE text above match them one for one.
                scCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtPOH_ReqWksh As New clsDtPOH_ReqWksh
                        daAdapter.Fill(dtPOH_ReqWksh)
                        ' The cast needs clsDtPOH_ReqWksh to create rows of type clsDrPOH_ReqWksh.
                        ' Disposing the table afterwards does not clear the row's values.
                        If dtPOH_ReqWksh.Rows.Count > 0 Then drRecord = CType(dtPOH_ReqWksh.Rows(0), clsDrPOH_ReqWksh)
                    End Using
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so that it is not wrapped like the errors
            ' below.
            Throw
        Catch ex As Exception
            ' The message names the table and the inner error, and the original exception is kept
            ' as InnerException.
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        ' Nothing here means no row matched; errors never reach this line, because they are thrown
        ' above.
        Return drRecord
    End Function

    ''' <summary>
    ''' Looks a row up by its ID value through a typed parameter, and returns Nothing when the ID is
    ''' absent.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDrPOH_ReqWksh
        Dim drRecord As clsDrPOH_ReqWksh = Nothing
        Try
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtPOH_ReqWksh As New clsDtPOH_ReqWksh
                        daAdapter.Fill(dtPOH_ReqWksh)
                        ' Only the first filled row is kept, which is the single row when ID
                        ' values are unique.
                        If dtPOH_ReqWksh.Rows.Count > 0 Then drRecord = CType(dtPOH_ReqWksh.Rows(0), clsDrPOH_ReqWksh)
                    End Using
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        Return drRecord
    End Function

#End Region

#Region "Get Data Tables"

    ''' <summary>
    ''' Returns every row of the table, unsorted. The result is an empty table, not Nothing, when
    ''' the table has no rows.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtPOH_ReqWksh
        Dim dtPOH_ReqWksh As clsDtPOH_ReqWksh
        Try
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtPOH_ReqWksh = New clsDtPOH_ReqWksh
                    daAdapter.Fill(dtPOH_ReqWksh)
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        ' On any error this line is not reached, so the caller never receives a partly built
        ' Nothing.
        Return dtPOH_ReqWksh
    End Function

    ''' <summary>
    ''' strOrderBy is inserted into the SQL text as given, so it must be valid ORDER BY syntax such
    ''' as "[BatchID] DESC, [ID]". An empty string leaves "ORDER BY " with nothing after it, and the
    ''' resulting SQL error comes back wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtPOH_ReqWksh
        Dim dtPOH_ReqWksh As clsDtPOH_ReqWksh
        Try
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] ORDER BY " + strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtPOH_ReqWksh = New clsDtPOH_ReqWksh
                    daAdapter.Fill(dtPOH_ReqWksh)
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        Return dtPOH_ReqWksh
    End Function

    ''' <summary>
    ''' Same filter convention as GetDataRowLike, except that every condition uses "=", even for
    ''' strings, so '%' in a value is matched literally. No parameters means all rows.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOH_ReqWksh
        Dim dtPOH_ReqWksh As clsDtPOH_ReqWksh
        Try
            Dim astrWhere As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            ' Constructed a parameterised WHERE clause
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' For example, "@DocType" = "PO" yields "[DocType] = @DocType".
                astrWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next
            If astrWhere.Count > 0 Then strCommand += " WHERE " + String.Join(" AND ", astrWhere.ToArray)

            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Each name in the WHERE text now has its parameter on the command; a name with no
                ' parameter would fail when Fill runs.
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtPOH_ReqWksh = New clsDtPOH_ReqWksh
                    daAdapter.Fill(dtPOH_ReqWksh)
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        Return dtPOH_ReqWksh
    End Function

    ''' <summary>
    ''' Equality filter as in the parameter-array GetDataTable, followed by the caller's ORDER BY
    ''' text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOH_ReqWksh
        Dim dtPOH_ReqWksh As clsDtPOH_ReqWksh
        Try
            Dim astrWhere As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            ' Constructed a parameterised WHERE clause
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                astrWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next
            If astrWhere.Count > 0 Then strCommand += " WHERE " + String.Join(" AND ", astrWhere.ToArray)

            ' ORDER BY has to come after WHERE in the SQL, so it is appended only once the filter
            ' has been built.
            strCommand += " ORDER BY " + strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtPOH_ReqWksh = New clsDtPOH_ReqWksh
                    daAdapter.Fill(dtPOH_ReqWksh)
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        Return dtPOH_ReqWksh
    End Function

    ''' <summary>
    ''' Returns all matching rows, using LIKE for string values and "=" for others, as
    ''' GetDataRowLike does for one row.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOH_ReqWksh
        Dim dtPOH_ReqWksh As clsDtPOH_ReqWksh
        Try
            Dim astrWhere As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            ' Constructed a parameterised WHERE clause
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' A String value such as "a_c" makes '_' and '%' act as wildcards, while the same
                ' text in the equality methods is compared exactly.
                If TypeOf spParam.Value Is String Then
                    astrWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    astrWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then strCommand += " WHERE " + String.Join(" AND ", astrWhere.ToArray)

            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtPOH_ReqWksh = New clsDtPOH_ReqWksh
                    daAdapter.Fill(dtPOH_ReqWksh)
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        Return dtPOH_ReqWksh
    End Function

    ''' <summary>
    ''' Same LIKE and "=" filtering as GetDataTableLike, with strOrderBy appended as given.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOH_ReqWksh
        Dim dtPOH_ReqWksh As clsDtPOH_ReqWksh
        Try
            Dim astrWhere As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            ' Constructed a parameterised WHERE clause
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                  Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    astrWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    astrWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then strCommand += " WHERE " + String.Join(" AND ", astrWhere.ToArray)

            ' Appended whether or not a WHERE clause was produced, so with no parameters the
            ' result is the whole table in the given order.
            strCommand += " ORDER BY " + strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtPOH_ReqWksh = New clsDtPOH_ReqWksh
                    daAdapter.Fill(dtPOH_ReqWksh)
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        Return dtPOH_ReqWksh
    End Function

    ''' <summary>
    ''' Returns a table holding the rows whose ID equals intID, or an empty table when none match.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtPOH_ReqWksh
        Dim dtPOH_ReqWksh As clsDtPOH_ReqWksh
        Try
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
            ' The ID is sent as a parameter, unlike the ORDER BY text in the sort variants.
            scCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtPOH_ReqWksh = New clsDtPOH_ReqWksh
                    daAdapter.Fill(dtPOH_ReqWksh)
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        Return dtPOH_ReqWksh
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtPOH_ReqWksh
        Dim dtPOH_ReqWksh As clsDtPOH_ReqWksh
        Try
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID ORDER BY " + strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
            scCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dtPOH_ReqWksh = New clsDtPOH_ReqWksh
                    daAdapter.Fill(dtPOH_ReqWksh)
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        Return dtPOH_ReqWksh
    End Function

#End Region

#Region "Get Datasets"

    ''' <summary>
    ''' Returns the whole table inside a new typed dataset rather than a standalone table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsPOH_ReqWksh
        Dim dsPOH_ReqWksh As clsDsPOH_ReqWksh
        Try
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dsPOH_ReqWksh = New clsDsPOH_ReqWksh
                    ' Fill puts the rows into the dataset table named "POH_ReqWksh", and creates
                    ' that table if the dataset does not already define it.
                    daAdapter.Fill(dsPOH_ReqWksh, "POH_ReqWksh")
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        Return dsPOH_ReqWksh
    End Function

    ''' <summary>
    ''' Same as GetDataSet, with strOrderBy appended verbatim after ORDER BY; an empty or invalid
    ''' value fails at Fill and comes back wrapped.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsPOH_ReqWksh
        Dim dsPOH_ReqWksh As clsDsPOH_ReqWksh
        Try
            Dim strCommand As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] ORDER BY " + strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dsPOH_ReqWksh = New clsDsPOH_ReqWksh
                    ' The named table receives the rows in the order the server returned them.
                    daAdapter.Fill(dsPOH_ReqWksh, "POH_ReqWksh")
                End Using
            End Using
        Catch Threadex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " + ex.Message, ex)
        End Try
        Return dsPOH_ReqWksh
    End Function

#End Region


End Class
