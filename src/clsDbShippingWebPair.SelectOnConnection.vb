' Reads the ShippingWebPair table through a SqlConnection that the caller supplies, and hands the
' rows back as a single typed row, a typed table or a typed dataset. Every method runs the same
' eight-column SELECT. Some add a WHERE clause, either built from the names of caller-supplied
' parameters or a fixed ID test, and some add an ORDER BY taken from caller text. The query runs
' through a SqlDataAdapter with a 15-second timeout. Row methods return the first filled row, or
' Nothing when no row matches. Table and dataset methods return the filled container, which may be
' empty. Any failure is rethrown as an ApplicationException with a method label and the original
' exception as the inner exception. SqlDataAdapter.Fill opens a closed connection and closes it
' again afterwards, and leaves an already open connection open.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingWebPair

    ' Retrieval by individual fields
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrShippingWebPair
        ' Returns just one row from the ShippingWebPair table
        Dim drReturn As clsDrShippingWebPair = Nothing

        ' With no WHERE and no ORDER BY, the row that comes back first is whatever the server
        ' happens to list first.
        Try
            ' This column list is repeated word for word in every method below, so changing the
            ' set of columns read means editing each copy.
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair]"

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                ' The command waits 15 seconds before timing out, rather than the SqlCommand
                ' default of 30.
                cmdToExecute.CommandTimeout = 15
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Using dtResults As New clsDtShippingWebPair
                        ' Fill adds the result rows to the typed table, so dtResults holds every
                        ' matching row even though only one is kept.
                        sdaLoadDataSet.Fill(dtResults)

                        If dtResults.Rows.Count > 0 Then
                            ' Only the first row is returned and the others are dropped. The cast
                            ' depends on the typed table producing clsDrShippingWebPair rows. If
                            ' the cast fails, the InvalidCastException is caught below and wrapped
                            ' like any other error.
                            drReturn = CType(dtResults.Rows(0), clsDrShippingWebPair)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Exception
            ' The wrapper puts a method label and the table name before the original message, and
            ' keeps the original exception as InnerException so the SQL error details are not
            ' lost.
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataRow: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try

        Return drReturn
    End Function

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection _
     , ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingWebPair
        ' Returns just one row from the ShippingWebPair table matching specified parameters
        Dim drReturn As clsDrShippingWebPair = Nothing

        Try
            Dim astrCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair]"

            'Set up the WHERE clause and append to the string
            For Each parameter As SqlParameter In aspParams
                ' The name has to start with '@' because the same name does two jobs: stripped of
                ' '@' it becomes the column name, and as written it becomes the placeholder.
                If parameter.ParameterName.StartsWith("@") = False Then
                    ' This exception is thrown inside the Try, so the Catch below wraps it a
                    ' second time, and the caller sees this message nested under the
                    ' retrieval-error prefix.
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, so "@Value" becomes the column
                ' "[Value]" compared with the placeholder "@Value". The square brackets quote the
                ' column name for SQL Server.
                astrCriteria.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
            Next
            If astrCriteria.Count > 0 Then
                ' Join links the conditions with " AND ", so a row has to satisfy every parameter.
                ' Two parameters give "A = @A AND B = @B".
                strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            End If

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                ' AddRange puts the caller's own SqlParameter objects into this command's
                ' collection, not copies. Their names must match the placeholders built above
                ' exactly.
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Using dtResults As New clsDtShippingWebPair
                        sdaLoadDataSet.Fill(dtResults)

                        If dtResults.Rows.Count > 0 Then
                            drReturn = CType(dtResults.Rows(0), clsDrShippingWebPair)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Exception
            ' Errors from building the query, such as the missing '@' check, and errors from
            ' running it both come out through this same wrapper.
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataRow: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try

        Return drReturn
    End Function

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection _
     , ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingWebPair
        ' Returns just one row from the ShippingWebPair table using LIKE clauses on strings matching specified parameters
        Dim drReturn As clsDrShippingWebPair = Nothing

        Try
            Dim astrCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair]"

            'Set up the WHERE clause and append to the string
            For Each parameter As SqlParameter In aspParams
                If parameter.ParameterName.StartsWith("@") = False Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A Nothing or DBNull value is not a String, so it takes the = branch.
                If TypeOf (parameter.Value) Is String Then
                    astrCriteria.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
                Else
                    ' Non-string values, such as an Integer CarrierID or a Date LastUpdated, are
                    ' still compared for equality.
                    astrCriteria.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
                End If
            Next
            If astrCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            End If

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Using dtResults As New clsDtShippingWebPair
                        sdaLoadDataSet.Fill(dtResults)

                        If dtResults.Rows.Count > 0 Then
                            drReturn = CType(dtResults.Rows(0), clsDrShippingWebPair)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Exception
            ' The message label here reads GetDataRow, so a log search for that label also finds
            ' failures from this method.
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataRow: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Has no filter and no sort, so the table holds every row in the server's own order. If the
    ''' table is empty, an empty typed table is returned, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtShippingWebPair
        ' Returns all records in the ShippingWebPair table
        Try
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair]"

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    ' The table is not in a Using block because it is returned, so the caller owns
                    ' it.
                    Dim dt As New clsDtShippingWebPair
                    sdaLoadDataSet.Fill(dt)
                    ' Returning from inside the Using blocks disposes the adapter and the command
                    ' on the way out, while the filled table goes back to the caller.
                    Return dt
                End Using
            End Using

        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' strOrderBy is pasted after ORDER BY exactly as given, so it must be valid SQL Server sort
    ''' text, for example "[CarrierID], [Variable] DESC". An empty string leaves a bare ORDER BY
    ''' that the server rejects, and the Catch below wraps that error.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtShippingWebPair
        ' Returns all records in the ShippingWebPair table sorted by the specified string
        Try
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair]" _
             & " ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Dim dt As New clsDtShippingWebPair
                    sdaLoadDataSet.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Exception
            ' Failures from this method carry the label GetDataTable in their message.
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Uses the same parameter-name filter as the matching GetDataRow overload, but keeps every
    ''' matching row instead of only the first.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection _
     , ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingWebPair
        ' Returns records in the ShippingWebPair table matching specified parameters
        Try
            Dim astrCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair]"

            'Set up the WHERE clause and append to the string
            For Each parameter As SqlParameter In aspParams
                If parameter.ParameterName.StartsWith("@") = False Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                astrCriteria.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
            Next
            If astrCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            End If

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Dim dt As New clsDtShippingWebPair
                    sdaLoadDataSet.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter from the names of aspParams with the sort text in strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection _
     , ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingWebPair
        ' Returns records in the ShippingWebPair table matching specified parameters sorted by the specified string
        Try
            Dim astrCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair]"

            'Set up the WHERE clause and append to the string
            For Each parameter As SqlParameter In aspParams
                If parameter.ParameterName.StartsWith("@") = False Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                astrCriteria.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
            Next
            If astrCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            End If

            ' The sort text is appended after the WHERE clause because SQL requires ORDER BY to
            ' follow WHERE. With no parameters, the text simply follows FROM.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Dim dt As New clsDtShippingWebPair
                    sdaLoadDataSet.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Builds the same mixed LIKE/equality filter as GetDataRowLike, but returns every matching row
    ''' as a typed table.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection _
     , ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingWebPair
        ' Returns records in the ShippingWebPair table using LIKE clauses on strings matching specified parameters
        Try
            Dim astrCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair]"

            'Set up the WHERE clause and append to the string
            For Each parameter As SqlParameter In aspParams
                If parameter.ParameterName.StartsWith("@") = False Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                ' A string value becomes a LIKE test, with any wildcards the caller included.
                ' Every other value type becomes an exact comparison.
                If TypeOf (parameter.Value) Is String Then
                    astrCriteria.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
                Else
                    astrCriteria.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
                End If
            Next
            If astrCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            End If

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Dim dt As New clsDtShippingWebPair
                    sdaLoadDataSet.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Filters like GetDataTableLike and then sorts by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection _
     , ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingWebPair
        ' Returns records in the ShippingWebPair table using LIKE clauses on strings matching specified and sorted parameters
        Try
            Dim astrCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair]"

            'Set up the WHERE clause and append to the string
            For Each parameter As SqlParameter In aspParams
                If parameter.ParameterName.StartsWith("@") = False Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                If TypeOf (parameter.Value) Is String Then
                    astrCriteria.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
                Else
                    astrCriteria.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
                End If
            Next
            If astrCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            End If

            ' The ORDER BY goes after the WHERE clause. For example, @Variable="Rate%" with
            ' strOrderBy "[Value]" gives "... WHERE [Variable] LIKE @Variable ORDER BY [Value]".
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Dim dt As New clsDtShippingWebPair
                    sdaLoadDataSet.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Looks up a row by the ID column, using a fixed parameter name instead of names supplied by
    ''' the caller. An ID with no match returns Nothing. If several rows share the ID, the first one
    ''' returned by the server is kept.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection _
     , ByVal intID As Integer) As clsDrShippingWebPair
        ' Returns just one row from the ShippingWebPair table
        Dim drReturn As clsDrShippingWebPair = Nothing

        Try
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair] WHERE [ID] = @ID"

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                ' AddWithValue works out the SQL type from the Integer argument, so @ID is sent as
                ' an int.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Using dtResults As New clsDtShippingWebPair
                        sdaLoadDataSet.Fill(dtResults)

                        If dtResults.Rows.Count > 0 Then
                            drReturn = CType(dtResults.Rows(0), clsDrShippingWebPair)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataRow: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Runs the same ID query as the overload above, but returns every matching row. The result is
    ''' an empty table, not Nothing, when the ID is absent.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection _
     , ByVal intID As Integer) As clsDtShippingWebPair
        ' Returns records in the ShippingWebPair table matching ID
        Try
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair] WHERE [ID] = @ID"

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddWithValue("@ID", intID)
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Dim dt As New clsDtShippingWebPair
                    sdaLoadDataSet.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection _
     , ByVal intID As Integer) As clsDtShippingWebPair
        ' Returns records in the ShippingWebPair table matching ID sorted by the specified string
        Try
            ' The sort text goes after the fixed ID filter. Since every row returned shares one
            ' ID, strOrderBy only orders rows that have that ID.
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddWithValue("@ID", intID)
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Dim dt As New clsDtShippingWebPair
                    sdaLoadDataSet.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try
    End Function

    ' Retrieval by dataset
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsShippingWebPair
        ' Returns all records in the ShippingWebPair table as a dataset
        Try
            ' Returns every row, unfiltered and unsorted, the same as the all-rows GetDataTable
            ' but placed in a dataset.
            Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp]" _
             & ", [URL], [Direction]" _
             & " FROM [ShippingWebPair]"

            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                Using sdaLoadDataSet As New SqlDataAdapter(cmdToExecute)
                    Dim ds As New clsDsShippingWebPair
                    ' Filling with the source table name "ShippingWebPair" puts the rows into the
                    ' dataset table of that name. Fill creates that table if the dataset does not
                    ' already have it.
                    sdaLoadDataSet.Fill(ds, "ShippingWebPair")

                    ' Assigning to the function name sets the return value instead of returning
                    ' straight away. The value is returned once the Using blocks have disposed the
                    ' adapter and the command.
                    GetDataSet = ds
                End Using
            End Using

        Catch ex As System.Exception
            ' Errors from the dataset path get their own GetDataSet label, so they can be told
            ' apart from errors raised by the row and table methods.
            Throw New System.ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

        End Try
    End Function
End Class
