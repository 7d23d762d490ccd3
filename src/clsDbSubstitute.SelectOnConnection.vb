Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSubstitute
#Region " SELECT Queries "

#Region " GetDataTable() Method Overloads "

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataTable from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    ''' </summary>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <param name="aspParams">
    '''   SQL parameters to search for in the form: 
    '''   "FieldName = SearchValue".  In the table these parameters are separated by 
    '''   commas.
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data table.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDbSubstitute.clsDtSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            'This mess is probably the nicest way to build a "WHERE" clause.
            'It seems like a hassle now, but when you get into a lot of 
            'parameters it is much nicer.
            Dim saWhere As New List(Of String)
            Dim asp As SqlParameter
            Dim strQuery As String
            ' Each parameter name doubles as the column name: "@ItemID" gives the condition
            ' "[ItemID] = @ItemID". Several parameters are joined with AND, so a row must match
            ' all of them.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute]"

            ' Calling with no parameters passes an empty array, so no condition is built and every
            ' row of the table comes back. Passing Nothing explicitly instead fails here and
            ' reaches the caller as the wrapped ApplicationException below.
            For Each asp In aspParams
                ' The check runs before any database work. It is raised inside the Try, so the
                ' caller receives it wrapped, with the "Error retrieving data" prefix in front of
                ' this text.
                If Not asp.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        asp.ParameterName)

                '-------------------------------------------------------------------
                'Append to the "where" clause.
                saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
            Next asp

            '-------------------------------------------------------------------
            'Append to the query if we have an extra parameters.
            If saWhere.Count > 0 Then strQuery &= " WHERE " & Join(saWhere.ToArray, " AND ")

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                ' Fifteen seconds, half the SqlCommand default of thirty. A slower query fails
                ' with a timeout that is reported through the wrapped exception.
                cmd.CommandTimeout = 15
                ' SqlClient binds parameters by name, so their order only sets the order of the
                ' AND terms, not the result. The caller's parameter objects stay attached to this
                ' command's collection. A SqlParameter can belong to one collection at a time, so
                ' passing the same objects to another command afterward raises an exception.
                cmd.Parameters.AddRange(aspParams)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataTable = New clsDbSubstitute.clsDtSubstitute
                    ' Fill opens the connection if it is closed and closes it again afterward; an
                    ' already open connection is left open. If Fill fails, the exception leaves
                    ' the function, so the caller never receives a partly filled table.
                    da.Fill(GetDataTable)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataTable: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataTable from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    '''   Allows the callers to specify the sorting.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''   Field or list of fields to sort by.
    ''' </param>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <param name="aspParams">
    '''   SQL parameters to search for in the form: 
    '''   "FieldName = SearchValue".  In the table these parameters are separated by 
    '''   commas.
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data table.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDbSubstitute.clsDtSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            'This mess is probably the nicest way to build a "WHERE" clause.
            'It seems like a hassle now, but when you get into a lot of 
            'parameters it is much nicer.
            Dim saWhere As New List(Of String)
            ' The same filter rules apply as in GetDataTable. The ORDER BY is appended after the
            ' WHERE clause, and it must stay after it for the statement to parse.
            Dim asp As SqlParameter
            Dim strQuery As String
            ' strOrderBy is appended as SQL text, not as a parameter, so it must be a valid ORDER
            ' BY list such as "[ItemID], [SubstituteItemID] DESC". An empty or Nothing value
            ' leaves a bare "ORDER BY", which the server rejects and which reaches the caller as
            ' the wrapped exception.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute]"

            ' With no parameters the loop adds nothing, and the query becomes the whole table with
            ' only the ORDER BY appended.
            For Each asp In aspParams
                ' A name without the leading "@" stops the call here, before the ORDER BY is even
                ' appended.
                If Not asp.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        asp.ParameterName)

                '-------------------------------------------------------------------
                'Append to the "where" clause.
                saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
            Next asp

            '-------------------------------------------------------------------
            'Append to the query if we have an extra parameters.
            If saWhere.Count > 0 Then strQuery &= " WHERE " & Join(saWhere.ToArray, " AND ")

            '-------------------------------------------------------------------
            'Append the order by clause.
            strQuery &= " ORDER BY " & strOrderBy

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15
                ' These are the caller's own objects, so after this call they cannot be added to
                ' another command's collection.
                cmd.Parameters.AddRange(aspParams)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataTableSort = New clsDbSubstitute.clsDtSubstitute
                    ' Rows arrive in the order given by strOrderBy. The typed table keeps that
                    ' order until the caller sorts or filters it again.
                    da.Fill(GetDataTableSort)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataTable: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataTable from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    ''' </summary>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <param name="aspParams">
    '''   SQL parameters to search for in the form: 
    '''   "FieldName = SearchValue".  In the table these parameters are separated by 
    '''   commas.  All parameters are combined as string fields using LIKE statements.
    '''   The calling routine must assign wildcard characters.
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data table.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDbSubstitute.clsDtSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            'This mess is probably the nicest way to build a "WHERE" clause.
            'It seems like a hassle now, but when you get into a lot of 
            'parameters it is much nicer.
            Dim saWhere As New List(Of String)
            ' The choice between LIKE and = is made from the runtime type of each parameter's
            ' Value, not from its SqlDbType. A String value gets LIKE. Anything else gets =,
            ' including numbers, dates, DBNull and Nothing.
            Dim asp As SqlParameter
            Dim strQuery As String
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute]"

            For Each asp In aspParams
                ' Names are checked one at a time, so an earlier valid parameter does not save the
                ' call from a later bad one.
                If Not asp.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        asp.ParameterName)

                '-------------------------------------------------------------------
                'Append to the "where" clause.
                If TypeOf asp.Value Is String Then
                    ' The caller supplies the wildcards. A value of "12%" on "@ItemID" gives
                    ' "[ItemID] LIKE @ItemID" and matches text starting with 12. A value with no
                    ' wildcard matches only the exact text. Any %, _ or [ inside the value is read
                    ' as pattern syntax by LIKE.
                    saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] LIKE " & asp.ParameterName)
                Else
                    ' A DBNull value lands here and yields "= NULL", which matches no rows under
                    ' SQL Server's default ANSI null handling.
                    saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
                End If
            Next asp

            '-------------------------------------------------------------------
            'Append to the query if we have an extra parameters.
            If saWhere.Count > 0 Then strQuery &= " WHERE " & Join(saWhere.ToArray, " AND ")

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15
                ' Adding the parameters does not change their Value types, so the LIKE or = choice
                ' made above matches what the server receives.
                cmd.Parameters.AddRange(aspParams)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataTableLike = New clsDbSubstitute.clsDtSubstitute
                    ' Fill opens a closed connection and closes it afterward, and leaves an open
                    ' one open.
                    da.Fill(GetDataTableLike)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataTable: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataTable from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    '''   Allows the callers to specify the sorting.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''   Field or list of fields to sort by.
    ''' </param>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <param name="aspParams">
    '''   SQL parameters to search for in the form: 
    '''   "FieldName = SearchValue".  In the table these parameters are separated by 
    '''   commas.  All parameters are combined as string fields using LIKE statements.
    '''   The calling routine must assign wildcard characters.
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data table.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDbSubstitute.clsDtSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            'This mess is probably the nicest way to build a "WHERE" clause.
            'It seems like a hassle now, but when you get into a lot of 
            'parameters it is much nicer.
            Dim saWhere As New List(Of String)
            ' This combines the LIKE rules of GetDataTableLike with a caller-supplied sort. String
            ' values get LIKE and all others get =, and the ORDER BY follows the WHERE clause.
            Dim asp As SqlParameter
            Dim strQuery As String
            ' strOrderBy goes into the statement as text after the WHERE clause. It must name
            ' columns of the Substitute table, or columns this SELECT returns, in valid ORDER BY
            ' syntax.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute]"

            ' An empty parameter array skips the loop, so every row is returned in the requested
            ' order.
            For Each asp In aspParams
                If Not asp.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        asp.ParameterName)

                '-------------------------------------------------------------------
                'Append to the "where" clause.
                If TypeOf asp.Value Is String Then
                    ' For example, "%5" on "@ItemID" matches text ending in 5. The wildcards come
                    ' only from the caller.
                    saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] LIKE " & asp.ParameterName)
                Else
                    ' Non-string values compare exactly, so a DBNull value here matches no rows.
                    saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
                End If
            Next asp

            '-------------------------------------------------------------------
            'Append to the query if we have an extra parameters.
            If saWhere.Count > 0 Then strQuery &= " WHERE " & Join(saWhere.ToArray, " AND ")

            '-------------------------------------------------------------------
            'Append the order by clause.
            strQuery &= " ORDER BY " & strOrderBy

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15
                ' The caller's parameter objects stay owned by this command's collection after the
                ' call returns.
                cmd.Parameters.AddRange(aspParams)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataTableLikeSort = New clsDbSubstitute.clsDtSubstitute
                    ' A pattern that matches nothing gives an empty typed table, not an exception.
                    da.Fill(GetDataTableLikeSort)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataTable: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function


    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataTable from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    ''' </summary>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data table.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Int32 _
                    ) As clsDbSubstitute.clsDtSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            Dim strQuery As String
            ' The filter is fixed to the ID column, so only the integer value comes from the
            ' caller. If no row has that ID, the table comes back empty and no exception is
            ' thrown.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute] WHERE [ID] = @ID"

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Int32. The name must match the "@ID"
                ' placeholder in the query text exactly.
                cmd.Parameters.AddWithValue("@ID", intID)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataTable = New clsDbSubstitute.clsDtSubstitute
                    ' Fill opens the connection when it is closed and restores it to closed
                    ' afterward. An open connection stays open.
                    da.Fill(GetDataTable)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataTable: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataTable from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    '''   Allows the callers to specify the sorting.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''   Field or list of fields to sort by.
    ''' </param>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data table.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Int32 _
                    ) As clsDbSubstitute.clsDtSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            Dim strQuery As String
            ' The ORDER BY is added after the fixed WHERE clause. strOrderBy is still raw SQL text
            ' and must be non-empty, or the statement fails and the caller gets the wrapped
            ' exception.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute] WHERE [ID] = @ID"

            '-------------------------------------------------------------------
            'Append the order by clause.
            strQuery &= " ORDER BY " & strOrderBy

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15
                ' This is the only parameter, and its value type fixes the comparison as integer
                ' equality.
                cmd.Parameters.AddWithValue("@ID", intID)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataTableSort = New clsDbSubstitute.clsDtSubstitute
                    da.Fill(GetDataTableSort)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataTable: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

#End Region
#Region " GetDataSet() Method Overloads "

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataSet from the database.  Overload that is similar
    '''   to the "GetAll" stored procedures.
    ''' </summary>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data set.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection _
                    ) As clsDsSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            Dim strQuery As String

            ' There is no WHERE clause, so this returns every row of the table. Row count, and so
            ' memory, grows with the table.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [" & "Substitute" & "]"

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                ' Reading the full table is the likeliest query here to exceed the fifteen-second
                ' limit on a large table.
                cmd.CommandTimeout = 15

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataSet = New clsDsSubstitute()
                    ' The name "Substitute" directs the rows into the typed data set's table of
                    ' that name. A different name would make Fill create a new, untyped table
                    ' beside it and leave the typed one empty.
                    da.Fill(GetDataSet, "Substitute")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataSet: Error retrieving data from table """ & "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataSet from the database.  Overload that is similar
    '''   to the "GetAll" stored procedures.  Allows the callers to specify the 
    '''   sorting.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''   Field or list of fields to sort by.
    ''' </param>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data set.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection _
                    ) As clsDsSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            Dim strQuery As String

            ' This reads the whole table like GetDataSet, with strOrderBy appended as SQL text. An
            ' empty value leaves a bare "ORDER BY", which the server rejects.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [" & "Substitute" & "]"
            '-------------------------------------------------------------------
            'Append the order by clause.
            strQuery &= " ORDER BY " & strOrderBy

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataSetSort = New clsDsSubstitute()
                    ' The table name must match the typed data set's table, or the sorted rows
                    ' land in a new untyped table.
                    da.Fill(GetDataSetSort, "Substitute")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataSet: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataSet from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    ''' </summary>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <param name="aspParams">
    '''   SQL parameters to search for in the form: 
    '''   "FieldName = SearchValue".  In the table these parameters are separated by 
    '''   commas.
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data set.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDsSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            'This mess is probably the nicest way to build a "WHERE" clause.
            'It seems like a hassle now, but when you get into a lot of 
            'parameters it is much nicer.
            Dim saWhere As New List(Of String)
            ' The filter rules are the same as the GetDataTable overload with parameters: "@Name"
            ' becomes "[Name] = @Name", joined with AND. Only the result container differs.
            Dim asp As SqlParameter
            Dim strQuery As String
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute]"

            ' No parameters means no WHERE clause and every row. Passing Nothing explicitly fails
            ' here and is reported as the wrapped exception.
            For Each asp In aspParams
                ' This is raised inside the Try, so the caller sees it wrapped in the GetDataSet
                ' error message.
                If Not asp.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        asp.ParameterName)

                '-------------------------------------------------------------------
                'Append to the "where" clause.
                saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
            Next asp

            '-------------------------------------------------------------------
            'Append to the query if we have an extra parameters.
            If saWhere.Count > 0 Then strQuery &= " WHERE " & Join(saWhere.ToArray, " AND ")

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15
                ' After the call the caller's parameter objects still belong to this command's
                ' collection, so they cannot be added to another command.
                cmd.Parameters.AddRange(aspParams)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataSet = New clsDsSubstitute()
                    ' The rows go into the typed "Substitute" table. Fill opens a closed
                    ' connection and closes it afterward.
                    da.Fill(GetDataSet, "Substitute")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataSet: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataSet from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    '''   Allows the callers to specify the sorting.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''   Field or list of fields to sort by.
    ''' </param>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <param name="aspParams">
    '''   SQL parameters to search for in the form: 
    '''   "FieldName = SearchValue".  In the table these parameters are separated by 
    '''   commas.
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data set.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDsSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            'This mess is probably the nicest way to build a "WHERE" clause.
            'It seems like a hassle now, but when you get into a lot of 
            'parameters it is much nicer.
            Dim saWhere As New List(Of String)
            ' The filter is the equality WHERE clause of GetDataSet, followed by an ORDER BY built
            ' from strOrderBy, in that order.
            Dim asp As SqlParameter
            Dim strQuery As String
            ' strOrderBy is inserted as text, not as a parameter, so it must be valid ORDER BY
            ' syntax over columns of the Substitute table.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute]"

            ' An empty array leaves only the ORDER BY, which sorts the whole table.
            For Each asp In aspParams
                ' A bad name stops the call before any query text reaches the server.
                If Not asp.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        asp.ParameterName)

                '-------------------------------------------------------------------
                'Append to the "where" clause.
                saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
            Next asp

            '-------------------------------------------------------------------
            'Append to the query if we have an extra parameters.
            If saWhere.Count > 0 Then strQuery &= " WHERE " & Join(saWhere.ToArray, " AND ")

            '-------------------------------------------------------------------
            'Append the order by clause.
            strQuery &= " ORDER BY " & strOrderBy

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15
                ' SqlClient matches these to the placeholders by name, so array order does not
                ' affect the rows returned.
                cmd.Parameters.AddRange(aspParams)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataSetSort = New clsDsSubstitute()
                    ' The data set table keeps the server's row order from the ORDER BY.
                    da.Fill(GetDataSetSort, "Substitute")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataSet: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataSet from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    ''' </summary>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <param name="aspParams">
    '''   SQL parameters to search for in the form: 
    '''   "FieldName = SearchValue".  In the table these parameters are separated by 
    '''   commas.  All parameters are combined as string fields using LIKE statements.
    '''   The calling routine must assign wildcard characters.
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data set.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDsSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            'This mess is probably the nicest way to build a "WHERE" clause.
            'It seems like a hassle now, but when you get into a lot of 
            'parameters it is much nicer.
            Dim saWhere As New List(Of String)
            ' String values get LIKE and all other values get =. The decision uses the runtime
            ' type of Value, so a string passed for a numeric column still produces LIKE.
            Dim asp As SqlParameter
            Dim strQuery As String
            ' The column list must match the typed data set's table. Extra columns are added to it
            ' as untyped columns.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute]"

            ' Calling with no parameters returns the full table.
            For Each asp In aspParams
                If Not asp.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        asp.ParameterName)

                '-------------------------------------------------------------------
                'Append to the "where" clause.
                If TypeOf asp.Value Is String Then
                    ' The caller must add % or _ where partial matches are wanted. Without them
                    ' LIKE behaves as an exact text match.
                    saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] LIKE " & asp.ParameterName)
                Else
                    ' A DBNull or Nothing value takes this branch, because TypeOf Nothing Is
                    ' String is False.
                    saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
                End If
            Next asp

            '-------------------------------------------------------------------
            'Append to the query if we have an extra parameters.
            If saWhere.Count > 0 Then strQuery &= " WHERE " & Join(saWhere.ToArray, " AND ")

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15
                ' The parameter values are sent unchanged, so wildcards in them reach the server
                ' as written.
                cmd.Parameters.AddRange(aspParams)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataSetLike = New clsDsSubstitute()
                    ' No match gives an empty typed table inside the data set, not an exception.
                    da.Fill(GetDataSetLike, "Substitute")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataSet: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataSet from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    '''   Allows the callers to specify the sorting.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''   Field or list of fields to sort by.
    ''' </param>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <param name="aspParams">
    '''   SQL parameters to search for in the form: 
    '''   "FieldName = SearchValue".  In the table these parameters are separated by 
    '''   commas.  All parameters are combined as string fields using LIKE statements.
    '''   The calling routine must assign wildcard characters.
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data set.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDsSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            'This mess is probably the nicest way to build a "WHERE" clause.
            'It seems like a hassle now, but when you get into a lot of 
            'parameters it is much nicer.
            Dim saWhere As New List(Of String)
            ' This combines the LIKE filtering of GetDataSetLike with a caller-supplied sort, and
            ' the ORDER BY is appended after the WHERE clause.
            Dim asp As SqlParameter
            Dim strQuery As String
            ' strOrderBy is appended as SQL text. An empty or Nothing value produces a bare "ORDER
            ' BY", and the server's rejection reaches the caller wrapped.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute]"

            ' Without parameters, every row comes back in the requested order.
            For Each asp In aspParams
                If Not asp.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        asp.ParameterName)

                '-------------------------------------------------------------------
                'Append to the "where" clause.
                If TypeOf asp.Value Is String Then
                    ' For example, "%12%" on "@ItemID" gives "[ItemID] LIKE @ItemID" and matches
                    ' text containing 12 anywhere.
                    saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] LIKE " & asp.ParameterName)
                Else
                    ' Non-string values compare exactly, so DBNull matches no rows.
                    saWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
                End If
            Next asp

            '-------------------------------------------------------------------
            'Append to the query if we have an extra parameters.
            If saWhere.Count > 0 Then strQuery &= " WHERE " & Join(saWhere.ToArray, " AND ")

            '-------------------------------------------------------------------
            'Append the order by clause.
            strQuery &= " ORDER BY " & strOrderBy

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15
                ' The caller's parameter objects remain attached to this command's collection
                ' after the call.
                cmd.Parameters.AddRange(aspParams)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataSetLikeSort = New clsDsSubstitute()
                    ' The rows land in the typed "Substitute" table in the order given by
                    ' strOrderBy.
                    da.Fill(GetDataSetLikeSort, "Substitute")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataSet: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Creates and fills a DataSet from the database.  Overload that is similar
    '''   to the "Get" stored procedures.  Accepts paramaters for search criteria.
    ''' </summary>
    ''' <param name="scConnection">
    '''   SqlConnection to use for the database access.  Function uses an existing
    '''   database connection to access the database.  
    ''' </param>
    ''' <returns>
    '''   Returns with a filled data set.
    ''' </returns>
    ''' <remarks>
    ''' <para>   
    '''   This subroutine throws an exception on failure.
    ''' </para>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Int32) _
            As clsDsSubstitute

        '-------------------------------------------------------------------
        'throws exceptions on error
        Try
            '-------------------------------------------------------------------
            'Declarations.
            Dim strQuery As String
            ' The ID is the only filter and only its integer value comes from the caller. An
            ' unknown ID gives an empty table, not an exception.
            strQuery = "SELECT" & _
                    " [ID]" & _
                    ", [ItemID]" & _
                    ", [SubstituteItemID]" & _
                    ", [DBTimeStamp]" & _
                    " FROM [Substitute] WHERE [ID] = @ID"

            '-------------------------------------------------------------------
            'Create the command object.
            Using cmd As New SqlCommand(strQuery, scConnection)
                cmd.CommandTimeout = 15
                ' The placeholder name "@ID" must match the query text, and the Int32 value is
                ' sent as SqlDbType.Int.
                cmd.Parameters.AddWithValue("@ID", intID)

                '-------------------------------------------------------------------
                'Create the Data Adapter and fill the data table.
                Using da As New SqlDataAdapter(cmd)
                    '-------------------------------------------------------------------
                    'define the new data table and fill it up.
                    GetDataSet = New clsDsSubstitute()
                    ' The name "Substitute" keeps the rows in the typed table. Fill restores a
                    ' closed connection to closed afterward.
                    da.Fill(GetDataSet, "Substitute")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            'do nothing, we're just exiting on error.
            Throw
        Catch ex As Exception
            '-------------------------------------------------------------------
            'throw the error to the calling procedure.
            Throw New _
                ApplicationException("clsDbSubstitute.GetDataSet: " & _
                        "Error retrieving data from table """ & _
                        "Substitute" & """: " & ex.Message, ex)
        End Try

    End Function

#End Region
#End Region 'SELECT Queries

End Class
