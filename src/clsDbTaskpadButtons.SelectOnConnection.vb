Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbTaskpadButtons

#Region "Methods - DataRow - Select - Statement"

    ''' <summary>
    ''' Retrieve a single row from the table, if present.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    Friend Overloads Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection _
        ) As clsDrTaskpadButtons
        ' This stays Nothing when no row is read, and callers must check for that.
        Dim drReturn As clsDrTaskpadButtons = Nothing

        ' ThreadAbortException is rethrown unchanged so it is not turned into an
        ' ApplicationException. Every other failure is wrapped with the table name, and the
        ' original is kept as the inner exception. The command timeout of 15 is in seconds.
        Try
            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons]"

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    Using dt As New clsDtTaskpadButtons
                        ' Fill opens the connection if it is closed and closes it afterwards. A
                        ' connection that is already open is left open.
                        daTemp.Fill(dt)

                        'check that there is at least one row
                        If dt.Rows.Count > 0 Then
                            ' Only the first row is kept. With no ORDER BY, which row comes first
                            ' is up to the server. The row still belongs to dt, so its Table
                            ' property refers to the table disposed when this block ends. The cast
                            ' relies on clsDtTaskpadButtons creating rows of this type, and any
                            ' failure here is wrapped like the rest.
                            drReturn = CType(dt.Rows(0), clsDrTaskpadButtons)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        ' Nothing when the table is empty.
        Return drReturn
    End Function


    ''' <summary>
    ''' Retrieve a single row from the table, if present, using the SqlParameter() input to 
    ''' define the SELECT statement WHERE clause which must contain the parameter name and value.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    ''' <param name="aspParams">SqlParameter() - one or more parameters for the WHERE clause of the SELECT statement.</param>
    Friend Overloads Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
        ) As clsDrTaskpadButtons

        Dim drReturn As clsDrTaskpadButtons = Nothing

        ' Each parameter name doubles as the column name, so "@FontName" filters on [FontName].
        ' Conditions are joined with AND: @TaskpadID = 3 and @Type = 1 give "WHERE [TaskpadID] =
        ' @TaskpadID AND [Type] = @Type". With no parameters no WHERE is added, and the first row
        ' the server returns from the whole table comes back.
        Try
            'create a generic collection to hold the where clauses
            Dim alWhere As New List(Of String)

            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons]"

            'loop through the parameters
            For Each spParam As SqlParameter In aspParams
                'check the parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This is thrown inside the Try, so the caller receives it wrapped in the
                    ' ApplicationException below, after the table text. Only the first character
                    ' is checked. Trim later removes every leading and trailing "@" to form the
                    ' column name.
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'add the field name to the where string
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'check the where list count
            If alWhere.Count > 0 Then
                'add the where statement to the sql string
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                'add the parameters
                cmdTemp.Parameters.AddRange(aspParams)

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    Using dt As New clsDtTaskpadButtons
                        ' AddRange above attaches the caller's own SqlParameter objects to this
                        ' command. A SqlParameter can belong to only one parameter collection at a
                        ' time. Callers must therefore pass new parameter objects on each call
                        ' rather than ones already added to another command. Fill opens the
                        ' connection if it is closed and closes it again afterwards. A connection
                        ' that is already open is left open.
                        daTemp.Fill(dt)

                        'check that there is at least one row
                        If dt.Rows.Count > 0 Then
                            drReturn = CType(dt.Rows(0), clsDrTaskpadButtons)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Retrieve a single row from the table, if present, using the SqlParameter() input to 
    ''' define the SELECT statement WHERE clause which must contain the parameter name and value.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    ''' <param name="aspParams">SqlParameter() - one or more parameters for the WHERE clause of the SELECT statement.</param>
    Friend Overloads Shared Function GetDataRowLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
        ) As clsDrTaskpadButtons

        Dim drReturn As clsDrTaskpadButtons = Nothing

        ' This works like GetDataRow with parameters, except that String values are compared with
        ' LIKE. The caller supplies any % or _ wildcards. A value without them matches only the
        ' whole text. Values that are not strings, including DBNull, use "=".
        Try
            'create a generic collection to hold the where clauses
            Dim alWhere As New List(Of String)

            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons]"

            'loop through the parameters
            For Each spParam As SqlParameter In aspParams
                'check the parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This is wrapped by the catch below like any database error. No command has
                    ' been created yet, so nothing is sent to the server.
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'determine the type of parameter to add
                If TypeOf spParam.Value Is String Then
                    'add the field name to the where string
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    'add the field name to the where string
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'check the where list count
            If alWhere.Count > 0 Then
                'add the where statement to the sql string
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                'add the parameters
                cmdTemp.Parameters.AddRange(aspParams)

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    Using dt As New clsDtTaskpadButtons
                        daTemp.Fill(dt)

                        'check that there is at least one row
                        If dt.Rows.Count > 0 Then
                            ' Among the LIKE matches only the first is returned, in no defined
                            ' order. "Red%" may therefore return any button whose value starts
                            ' with Red.
                            drReturn = CType(dt.Rows(0), clsDrTaskpadButtons)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Retrieve a single row by its ID, if present.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    ''' <param name="intID">The ID of the record to retrieve.</param>
    Friend Overloads Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Int32 _
        ) As clsDrTaskpadButtons
        ' @ID is always added, so this returns Nothing when no row has that ID, never an
        ' unfiltered row.
        Dim drReturn As clsDrTaskpadButtons = Nothing

        Try
            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons] WHERE [ID] = @ID"

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                ' The name must match "@ID" in the SQL text above.
                cmdTemp.Parameters.AddWithValue("@ID", intID)

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    Using dt As New clsDtTaskpadButtons
                        daTemp.Fill(dt)

                        'check that there is at least one row
                        If dt.Rows.Count > 0 Then
                            drReturn = CType(dt.Rows(0), clsDrTaskpadButtons)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function

#End Region

#Region "Methods - DataTable - Select - Statement"

    ''' <summary>
    ''' Retrieve an entire table.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    Friend Overloads Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection _
        ) As clsDtTaskpadButtons
        ' This is assigned only once Fill succeeds. Every failure leaves through a Throw, so the
        ' Return below always has a table. The table is not disposed here, so disposing it is up
        ' to the caller.
        Dim dtReturn As clsDtTaskpadButtons

        Try
            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons]"

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    dtReturn = New clsDtTaskpadButtons
                    ' Zero rows give an empty table, never Nothing.
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieve an entire table.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    ''' <param name="strOrderBy">A string that dictates the sort order for the records.
    ''' The string should begin with the field to sort on, followed by the sort order (ASC or DESC).
    ''' Example: field DESC</param>
    Friend Overloads Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection _
        ) As clsDtTaskpadButtons
        ' The sort text is checked before any query runs. An empty or invalid sort throws even
        ' though the query would otherwise be valid.
        Dim dtReturn As clsDtTaskpadButtons

        ' ValidateOrderBy runs while the SQL string is being built, inside this Try, so its error
        ' arrives wrapped like a database error.
        Try
            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons] " & _
             "ORDER BY " & ValidateOrderBy(strOrderBy)

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    dtReturn = New clsDtTaskpadButtons
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieve records through a select statement.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    ''' <param name="aspParams">SqlParameter() - one or more parameters for the WHERE clause of the SELECT statement.</param>
    Friend Overloads Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
        ) As clsDtTaskpadButtons
        ' With no parameters this returns every row, the same as GetDataTable(scConnection).
        Dim dtReturn As clsDtTaskpadButtons

        Try
            'create a generic collection to hold the where clauses
            Dim alWhere As New List(Of String)

            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons]"

            'loop through the parameters
            For Each spParam As SqlParameter In aspParams
                'check the parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The check happens before the command exists, so a bad name fails without
                    ' reaching the server.
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'add the field name to the where string
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'check the where list count
            If alWhere.Count > 0 Then
                'add the where statement to the sql string
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                'add the parameters
                cmdTemp.Parameters.AddRange(aspParams)

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    dtReturn = New clsDtTaskpadButtons
                    ' The parameters now belong to this command's collection. Reusing the same
                    ' objects in another call fails.
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieve a records through a select statement.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    ''' <param name="strOrderBy">A string that dictates the sort order for the records.
    ''' The string should begin with the field to sort on, followed by the sort order (ASC or DESC).
    ''' Example: field DESC</param>
    ''' <param name="aspParams">SqlParameter() - one or more parameters for the WHERE clause of the SELECT statement.</param>
    Friend Overloads Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
        ) As clsDtTaskpadButtons
        ' The clause order is fixed: WHERE first, then ORDER BY. Appending the sort before the
        ' filter would produce invalid SQL.
        Dim dtReturn As clsDtTaskpadButtons

        Try
            'create a generic collection to hold the where clauses
            Dim alWhere As New List(Of String)

            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons]"

            'loop through the parameters
            For Each spParam As SqlParameter In aspParams
                'check the parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Thrown before ValidateOrderBy runs, so a bad parameter name is reported
                    ' ahead of a bad sort.
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'add the field name to the where string
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'check the where list count
            If alWhere.Count > 0 Then
                'add the where statement to the sql string
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'add the sort order 
            strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                'add the parameters
                cmdTemp.Parameters.AddRange(aspParams)

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    dtReturn = New clsDtTaskpadButtons
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieve a records through a select statement.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    ''' <param name="aspParams">SqlParameter() - one or more parameters for the WHERE clause of the SELECT statement.</param>
    ''' <remarks>If the parameter value is a string, then a LIKE clause is used instead of an "=" sign.</remarks>
    Friend Overloads Shared Function GetDataTableLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
        ) As clsDtTaskpadButtons
        ' String values are matched with LIKE, so "Red%" finds every value beginning with Red. A
        ' value containing %, _ or [ is read as a pattern, not literal text. Other value types use
        ' "=".
        Dim dtReturn As clsDtTaskpadButtons

        Try
            'create a generic collection to hold the where clauses
            Dim alWhere As New List(Of String)

            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons]"

            'loop through the parameters
            For Each spParam As SqlParameter In aspParams
                'check the parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'determine the type of parameter to add
                If TypeOf spParam.Value Is String Then
                    'add the field name to the where string
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    'add the field name to the where string
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'check the where list count
            If alWhere.Count > 0 Then
                'add the where statement to the sql string
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                'add the parameters
                cmdTemp.Parameters.AddRange(aspParams)

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    dtReturn = New clsDtTaskpadButtons
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieve a records through a select statement.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    ''' <param name="strOrderBy">A string that dictates the sort order for the records.
    ''' The string should begin with the field to sort on, followed by the sort order (ASC or DESC).
    ''' Example: field DESC</param>
    ''' <param name="aspParams">SqlParameter() - one or more parameters for the WHERE clause of the SELECT statement.</param>
    ''' <remarks>If the parameter value is a string, then a LIKE clause is used instead of an "=" sign.</remarks>
    Friend Overloads Shared Function GetDataTableLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
        ) As clsDtTaskpadButtons
        ' This combines the LIKE rules of GetDataTableLike with the sort rules of ValidateOrderBy.
        ' Both are checked before the command is created.
        Dim dtReturn As clsDtTaskpadButtons

        Try
            'create a generic collection to hold the where clauses
            Dim alWhere As New List(Of String)

            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons]"

            'loop through the parameters
            For Each spParam As SqlParameter In aspParams
                'check the parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'determine the type of parameter to add
                If TypeOf spParam.Value Is String Then
                    'add the field name to the where string
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    'add the field name to the where string
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'check the where list count
            If alWhere.Count > 0 Then
                'add the where statement to the sql string
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'add the sort order 
            strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                'add the parameters
                cmdTemp.Parameters.AddRange(aspParams)

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    dtReturn = New clsDtTaskpadButtons
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieve records through a select statement.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    ''' <param name="intID">The ID of the record to retrieve.</param>
    Friend Overloads Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Int32 _
        ) As clsDtTaskpadButtons
        ' This returns a table of zero or more rows with this ID, not a single row or Nothing.
        Dim dtReturn As clsDtTaskpadButtons

        Try
            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons] WHERE [ID] = @ID"

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddWithValue("@ID", intID)

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    dtReturn = New clsDtTaskpadButtons
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieve records through a select statement.
    ''' </summary>
    ''' <param name="scConnection">The connection to the database.</param>
    ''' <param name="strOrderBy">A string that dictates the sort order for the records.
    ''' The string should begin with the field to sort on, followed by the sort order (ASC or DESC).
    ''' Example: field DESC</param>
    ''' <param name="intID">The ID of the record to retrieve.</param>
    Friend Overloads Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Int32 _
        ) As clsDtTaskpadButtons
        ' The sort is applied after the ID filter, so it only changes the result when more than
        ' one row has the ID.
        Dim dtReturn As clsDtTaskpadButtons

        Try
            'set the sql statement
            Dim strSql As String = "SELECT [ID], " & _
             "[TaskpadID], " & _
             "[Type], " & _
             "[FontSize], " & _
             "[FontName], " & _
             "[Color], " & _
             "[CaptionCustom], " & _
             "[FontOption], " & _
             "[Image], " & _
             "[ButtonIndex], " & _
             "[ObjectID], " & _
             "[ImageAlignment], " & _
             "[FontColor], " & _
             "[HQID], " & _
             "[DBTimeStamp] " & _
             "FROM [TaskpadButtons] WHERE [ID] = @ID " & _
                        "ORDER BY " & ValidateOrderBy(strOrderBy)

            'declare the sql command object
            Using cmdTemp As New SqlCommand(strSql, scConnection)
                'set the command timeout
                cmdTemp.CommandTimeout = 15

                ' The name must match "@ID" in the SQL text above.
                cmdTemp.Parameters.AddWithValue("@ID", intID)

                'declare the data adapter
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    'fill the datatable
                    dtReturn = New clsDtTaskpadButtons
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            'do nothing - windows forms response
            Throw
        Catch ex As Exception
            'throw a new exception
            Throw New System.ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Check that a sort order only names columns of the table, each with an optional ASC or DESC.
    ''' </summary>
    ''' <param name="strOrderBy">The sort order to check.</param>
    Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
        ' The sort text is placed into the SQL exactly as the caller wrote it, so this list
        ' decides which names may appear in ORDER BY. It mirrors the SELECT list. A column added
        ' to the SELECT cannot be sorted on until it is added here too.
        Dim astrColumns As String() = {"ID", "TaskpadID", "Type", "FontSize", "FontName", "Color", "CaptionCustom", "FontOption", "Image", "ButtonIndex", "ObjectID", "ImageAlignment", "FontColor", "HQID", "DBTimeStamp"}

        'check each comma separated sort term
        For Each strTerm As String In If(strOrderBy, String.Empty).Split(","c)
            ' Terms are split on spaces with empty entries dropped, so "ButtonIndex   DESC" gives
            ' two parts. Only spaces separate the parts. A tab stays inside the part, and the
            ' column lookup then fails.
            Dim astrParts As String() = strTerm.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' Each term must be one column name, optionally in square brackets and in any letter
            ' case. It may be followed only by ASC or DESC, also in any case. An empty term fails
            ' the length test, so Nothing, an empty string, "ID," and "ID,,Type" are all rejected.
            If astrParts.Length = 0 OrElse astrParts.Length > 2 _
                OrElse Not astrColumns.Contains(astrParts(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) _
                OrElse (astrParts.Length = 2 AndAlso Not {"ASC", "DESC"}.Contains(astrParts(1).ToUpperInvariant())) Then
                ' For example "ButtonIndex DESC, [ID]" passes, while "ButtonIndex DESC NULLS"
                ' (three parts) and "Name" (not a column) throw. The callers run this inside their
                ' Try, so the caller sees it wrapped with the table message.
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next

        ' The original text is returned unchanged, brackets and casing included, rather than a
        ' rebuilt string. What reaches the SQL is therefore exactly what was checked above.
        Return strOrderBy
    End Function

#End Region

End Class
